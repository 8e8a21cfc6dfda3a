Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.ComponentModel
Imports Microsoft
Imports Microsoft.Reporting.WinForms
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices

Namespace Interfaces
    ''' <summary>
    ''' Exposed to COM, the class takes one framed byte message through Msg, MsgStr or a
    ''' constructor, and Execute turns it into a result string. The result is "C" on success, or "E"
    ''' followed by the VM delimiter and an error text. Depending on ExecMode it shows the reports
    ''' in an RVForm, renders them into one merged PDF file, prints them, does both, or merges
    ''' existing PDF files. Settings can come from the properties or from fields inside the message;
    ''' the message is parsed during Execute, so any field it carries overrides the matching
    ''' property.
    ''' </summary>
    <ComVisible(True)> Public Class ViewerInterface
        ''' <summary>
        ''' Shared by every instance; ProcessViewerRecord sets it back to 0 before each load.
        ''' </summary>
        Public Shared CurrBatch As Int32 = 0
        Private WithEvents pb As Pbar
        Private WithEvents viewer As ReportViewer
        Private baseviewer As ReportViewer
        ''' <summary>
        ''' Headless report used in Save, Print and PrintSave modes. ProcessViewerRecord replaces it
        ''' with a new instance for those modes and disposes it in its Finally block.
        ''' </summary>
        Private lviewer As LocalReport = New LocalReport
        Dim f As Tools.StrFunctions
        ''' <summary>
        ''' Holds the message after the Msg setter has trimmed a trailing line ending. msg_set
        ''' becomes True only once a non-Nothing value is assigned, and Execute refuses to process
        ''' anything without it.
        ''' </summary>
        Private priv_message As Byte()
        Private msg_set As Boolean = False
        ''' <summary>
        ''' Execute copies this level into the shared LogLevel before each run, so a change made
        ''' after construction still takes effect. A logging flag in the message can also set it to
        ''' 10.
        ''' </summary>
        Private priv_logging As Int32 = 10
        Private priv_logfile As String = Nothing
        Private priv_logfilepath As String = Nothing
        Private priv_displaymode As Int16 = 1
        Private priv_MdiParent As Form
        Private priv_execMode As ExecuteMode = ExecuteMode.View
        ''' <summary>
        ''' The save folder defaults to the temp directory, so a save request that gives only a file
        ''' name writes there.
        ''' </summary>
        Private priv_filePath As String = My.Computer.FileSystem.SpecialDirectories.Temp
        Private priv_fileName As String = Nothing
        Private priv_saveMsg As Boolean = False
        Private priv_landscape As Boolean = False
        Private priv_duplex As Boolean = False
        Private priv_printer As String = Nothing
        ''' <summary>
        ''' Page length and width are in hundredths of an inch. A value of 0 means unset, and
        ''' LoadReports then substitutes 1100 by 850.
        ''' </summary>
        Private priv_length As Int32 = 0
        Private priv_width As Int32 = 0
        Private priv_copies As Int32 = 1
        ''' <summary>
        ''' Set when a message arrives in Exec mode. It keeps the viewer window from staying topmost
        ''' and makes the cleanup delete the ExeTemp file.
        ''' </summary>
        Private priv_standAlone As Boolean = False
        Private rvf As RVForm
        ''' <summary>
        ''' The save type, its label and the file extension are kept in step by the SaveType setter;
        ''' these defaults describe PDF.
        ''' </summary>
        Private priv_saveType As SaveTypes = SaveTypes.PDF
        Private priv_typeStr As String = "PDF"
        Private priv_saveExt As String = "pdf"
        ''' <summary>
        ''' Each separator is kept twice: as an integer code for splitting bytes and as a Char for
        ''' splitting strings. They are Shared, so a switch to the alternate set in
        ''' ProcessViewerRecord carries into later instances until a constructor restores the
        ''' defaults.
        ''' </summary>
        Private Shared _pDelim As Int32 = Global_vars._SOH
        Private Shared pDelim As Char = Global_vars.SOH
        Private Shared _recordDelim As Int32 = Global_vars._EOT
        Private Shared recordDelim As Char = Global_vars.EOT
        Private Shared _pageDelim As Int32 = Global_vars._ENQ
        Private Shared pageDelim As Char = Global_vars.ENQ
        Private Shared _parmDelim As Int32 = Global_vars._CR
        Private Shared parmDelim As Char = Global_vars.CR
        Private Shared _mainDelim As Int32 = Global_vars._IM
        Private Shared mainDelim As Char = Global_vars.IM
        ''' <summary>
        ''' Every conversion between message bytes and strings uses Encoding.Default, the system's
        ''' ANSI code page on the .NET Framework. Message bytes and parsed text therefore line up
        ''' one to one only for single-byte text.
        ''' </summary>
        Private Shared enc As System.Text.Encoding = System.Text.Encoding.Default

        <ComVisible(True)> Public Enum RVDisplayMode
            Normal = 0
            PrintLayout = 1
        End Enum
        ''' <summary>
        ''' View shows the report window and Save writes a file. Exec is turned into View with
        ''' stand-alone handling. Print sends to a printer and PrintSave saves and then prints.
        ''' MergePdf joins existing PDF files named in the message.
        ''' </summary>
        <ComVisible(True)> Public Enum ExecuteMode
            View = 0
            Save = 1
            Exec = 2
            Print = 3
            PrintSave = 4
            MergePdf = 5
        End Enum
        ''' <summary>
        ''' Each value maps to a file extension and a label in the SaveType setter.
        ''' </summary>
        <ComVisible(True)> Public Enum SaveTypes
            PDF = 0
            WORD = 1
            EXCEL = 2
            TIFF = 3
        End Enum
        <ComVisible(False)> Private Property ParentForm() As Form
            Get
                Return priv_MdiParent
            End Get
            Set(ByVal Value As Form)
                priv_MdiParent = Value
            End Set
        End Property

        <ComVisible(True)> Public Property Mode() As Int16
            Get
                Return priv_displaymode
            End Get
            Set(ByVal Value As Int16)
                priv_displaymode = Value
            End Set
        End Property

        <ComVisible(True)> Public Property ShowSaveMsg() As Boolean
            Get
                Return priv_saveMsg
            End Get
            Set(ByVal Value As Boolean)
                priv_saveMsg = Value
            End Set
        End Property

        <ComVisible(True)> Public Property Landscape() As Boolean
            Get
                Return priv_landscape
            End Get
            Set(ByVal Value As Boolean)
                priv_landscape = Value
            End Set
        End Property
        <ComVisible(True)> Public Property Copies() As Int32
            Get
                Return priv_copies
            End Get
            Set(ByVal Value As Int32)
                priv_copies = Value
            End Set
        End Property
        <ComVisible(True)> Public Property Duplex() As Boolean
            Get
                Return priv_duplex
            End Get
            Set(ByVal Value As Boolean)
                priv_duplex = Value
            End Set
        End Property
        ''' <summary>
        ''' Setting a printer also chooses the mode: PrintSave if a save was already requested,
        ''' otherwise Print. Order matters, because setting FileName, FilePath or SaveType
        ''' afterwards switches the mode back to Save and drops the print.
        ''' </summary>
        <ComVisible(True)> Public Property Printer() As String
            Get
                Return priv_printer
            End Get
            Set(ByVal Value As String)
                priv_printer = Value
                If ExecMode = ExecuteMode.Save Then
                    ExecMode = ExecuteMode.PrintSave
                Else
                    ExecMode = ExecuteMode.Print
                End If
            End Set
        End Property
        <ComVisible(True)> Public Property Length() As Int32
            Get
                Return priv_length
            End Get
            Set(ByVal Value As Int32)
                Try
                    priv_length = Value
                Catch ex As Exception

                End Try
            End Set
        End Property
        <ComVisible(True)> Public Property Width() As Int32
            Get
                Return priv_width
            End Get
            Set(ByVal Value As Int32)
                Try
                    priv_width = Value
                Catch ex As Exception

                End Try
            End Set
        End Property
        ''' <summary>
        ''' Printer, SaveType, FileName and FilePath overwrite this as a side effect, so whichever
        ''' of them is assigned last decides the mode.
        ''' </summary>
        <ComVisible(True)> Public Property ExecMode() As ExecuteMode
            Get
                Return priv_execMode
            End Get
            Set(ByVal Value As ExecuteMode)
                priv_execMode = Value
            End Set
        End Property
        <ComVisible(True)> Public Property SaveType() As SaveTypes
            Get
                Return priv_saveType
            End Get
            Set(ByVal Value As SaveTypes)
                priv_saveType = Value
                ' TIFF gets the label IMAGE; the other types use their own names as labels.
                Select Case priv_saveType
                    Case SaveTypes.PDF
                        priv_saveExt = "pdf"
                        priv_typeStr = "PDF"
                    Case SaveTypes.WORD
                        priv_saveExt = "doc"
                        priv_typeStr = "WORD"
                    Case SaveTypes.EXCEL
                        priv_saveExt = "xls"
                        priv_typeStr = "EXCEL"
                    Case SaveTypes.TIFF
                        priv_saveExt = "tif"
                        priv_typeStr = "IMAGE"
                End Select
                ' Choosing a save type always requests a save, even if the caller had set View or
                ' Print before.
                ExecMode = ExecuteMode.Save
            End Set
        End Property
        ''' <summary>
        ''' A value containing a backslash is divided, through f, into a folder (handed to FilePath)
        ''' and a name. A dot then divides the name from its extension, and that extension chooses
        ''' the save type through SetType. Every assignment requests Save mode.
        ''' </summary>
        <ComVisible(True)> Public Property FileName() As String
            Get
                Return priv_fileName
            End Get
            Set(ByVal Value As String)
                ExecMode = ExecuteMode.Save
                If f.XCount(Value, "\") > 0 Then
                    FilePath = f.GetPath(Value)
                    priv_fileName = f.GetFile(Value)
                Else
                    priv_fileName = Value
                End If
                If f.XCount(priv_fileName, ".") > 0 Then
                    priv_saveExt = f.Field(priv_fileName, ".", 2)
                    priv_fileName = f.Field(priv_fileName, ".", 1)
                    SetType(priv_saveExt)
                End If
            End Set
        End Property
        ''' <summary>
        ''' A value containing a dot, even one inside a folder name, is taken as a full file path.
        ''' The folder part is stored and the rest goes through FileName, which can also change the
        ''' extension and the save type. Both branches request Save mode.
        ''' </summary>
        <ComVisible(True)> Public Property FilePath() As String
            Get
                Return priv_filePath
            End Get
            Set(ByVal Value As String)
                ExecMode = ExecuteMode.Save
                If f.XCount(Value, ".") > 0 Then
                    priv_filePath = f.GetPath(Value)
                    FileName = f.GetFile(Value)
                Else
                    priv_filePath = Value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Rebuilt on each read. For example, folder C:\Out, name Inv and extension pdf give
        ''' C:\Out\Inv.pdf. A folder that already ends in a backslash yields a doubled separator.
        ''' </summary>
        <ComVisible(True)> Public ReadOnly Property FullPath() As String
            Get
                Return priv_filePath & "\" & priv_fileName & "." & priv_saveExt
            End Get
        End Property
        <ComVisible(True)> Public Property Msg() As Byte()
            Get
                Return priv_message
            End Get
            Set(ByVal Value As Byte())
                WriteToLog("Set Msg property", 5)
                Dim higher As Int32
                ' A Nothing value is ignored and leaves msg_set unchanged. Otherwise a trailing LF
                ' is dropped first and then a trailing CR, so a message ending in ETX, CR, LF
                ' keeps ETX as its last byte, which ProcessViewerRecord checks for. A 12-byte
                ' message with that ending becomes 10 bytes.
                If Not IsNothing(Value) Then
                    If Value.Length > 0 Then
                        higher = UBound(Value)
                        If Value(higher) = Asc(vbLf) Then
                            higher = higher - 1
                        End If
                        If Value(higher) = Asc(vbCr) Then
                            higher = higher - 1
                        End If
                        ' VB array declarations take the upper bound, so temp_msg has higher + 1
                        ' elements, exactly the copy length below.
                        Dim temp_msg(higher) As Byte
                        temp_msg.Initialize()
                        Array.Copy(Value, 0, temp_msg, 0, higher + 1)
                        priv_message = temp_msg
                    Else
                        priv_message = Value
                    End If
                    WriteToLog("Message set...Length = " & priv_message.Length, 10)
                    msg_set = True
                End If
            End Set
        End Property
        ''' <summary>
        ''' Both directions go through enc. Setting the string goes through Msg, so the same
        ''' line-ending trimming and msg_set handling apply.
        ''' </summary>
        <ComVisible(True)> Public Property MsgStr() As String
            Get
                Return enc.GetString(priv_message)
            End Get
            Set(ByVal Value As String)
                If Not IsNothing(Value) Then
                    Msg = enc.GetBytes(Value)
                End If
            End Set
        End Property
        ''' <summary>
        ''' COM clients can create the class only through this parameterless constructor. It sets up
        ''' the shared logging globals, trying the all-users data folder first, then the temp
        ''' folder, and turning logging off if neither is available. It then restores the shared
        ''' delimiters to their defaults, because an earlier message may have switched them.
        ''' </summary>
        Public Sub New()
            Try
                Interf = "Viewer"
                LogLevel = Logging
                If priv_logfilepath = Nothing Then
                    Try
                        priv_logfilepath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
                    Catch e As Exception
                        Try
                            priv_logfilepath = My.Computer.FileSystem.SpecialDirectories.Temp
                        Catch x As Exception
                            LogLevel = 0
                        End Try
                    End Try
                End If
                LogFilePath = priv_logfilepath
                ' A LogFileName already set by an earlier instance is kept. Otherwise the LogFile
                ' value, or a fixed default name, is used.
                If LogFileName = Nothing Then
                    If priv_logfile = Nothing Then
                        LogFileName = "MinoLor.Log"
                    Else
                        LogFileName = priv_logfile
                    End If
                    WriteToLog("LogFile created", 10)
                End If
                ' Cleared so that LoadReports records the first non-"Temp" report id of this
                ' instance's run.
                ReportName = Nothing
            Catch e As Exception
                WriteToLog("LogFile error: " & e.Message, 10)
            End Try
            Try
                f = New Tools.StrFunctions
                ' Each step has its own Try, so a failure while setting up logging does not stop
                ' the string helpers or the delimiters from being initialised.
                enc = System.Text.Encoding.Default
                WriteToLog("enc Set", 10)
            Catch e As Exception
                WriteToLog("enc Set error: " & e.Message, 10)
            End Try
            Try
                priv_MdiParent = Nothing
                _pDelim = 1
                pDelim = Chr(_pDelim)
                _recordDelim = Global_vars._EOT
                recordDelim = Global_vars.EOT
                _pageDelim = Global_vars._ENQ
                pageDelim = Global_vars.ENQ
                _parmDelim = Global_vars._CR
                parmDelim = Global_vars.CR
                _mainDelim = Global_vars._IM
                mainDelim = Global_vars.IM
                WriteToLog("Vars Set", 10)
            Catch e As Exception
                WriteToLog("Set Vars error: " & e.Message, 10)
            End Try
        End Sub

        ''' <summary>
        ''' The constructors that take a message run the parameterless setup first, then assign
        ''' through Msg or MsgStr so that trimming and msg_set apply.
        ''' </summary>
        Public Sub New(ByRef Msg As Byte())
            Me.New()
            Me.Msg = Msg
        End Sub
        Public Sub New(ByRef Msg As String)
            Me.New()
            Me.MsgStr = Msg
        End Sub
        <ComVisible(True)> Public Property Logging() As Int32
            Get
                Return priv_logging
            End Get
            Set(ByVal Value As Int32)
                priv_logging = Value
            End Set
        End Property
        ''' <summary>
        ''' Updates the stored name and the shared LogFileName together.
        ''' </summary>
        <ComVisible(True)> Public Property LogFile() As String
            Get
                Return priv_logfile
            End Get
            Set(ByVal Value As String)
                priv_logfile = Value
                LogFileName = Value
            End Set
        End Property

        ''' <summary>
        ''' Processes the stored message once and returns "C", or "E" + VM + text. Without a message
        ''' nothing is processed and an error result is returned. The shared report lists are
        ''' cleared afterwards in every case, and any exception from that cleanup is swallowed.
        ''' </summary>
        <ComVisible(True)> Public Function Execute() As String
            LogLevel = Logging
            Dim retstr As String
            retstr = "C"
            If msg_set Then
                retstr = ProcessViewerRecord(priv_message)
            Else
                retstr = "E" & VM & "ERROR: No Message Received"
                WriteToLog("ERROR: No Message Received", 1)
            End If
            Try
                If priv_execMode = ExecuteMode.View Then
                    ' Processing has usually disposed both already and set them to Nothing.
                    pb?.Dispose()
                    rvf?.Dispose()
                    pb = Nothing
                    rvf = Nothing
                End If
                ReportList = Nothing
                RVReportList = Nothing
            Catch x As Exception

            End Try
            ' The same string is logged and returned, so the log shows exactly what the COM caller
            ' received.
            WriteToLog("Returning: " & retstr, 10)
            Execute = retstr

        End Function
        ''' <summary>
        ''' Parses the framed message and drives the whole run. It checks the framing, strips the
        ''' outer bytes and splits the body into providers. It then applies the execute parameters,
        ''' creates windows, substitutes image paths into the data, reads the print options, loads
        ''' the reports, and finally views, saves or prints them. Every return goes through the
        ''' Finally block, which deletes the copied Temp image files and disposes the objects for
        ''' the current mode.
        ''' </summary>
        Private Function ProcessViewerRecord(ByRef dbuffer As Byte()) As String
            WriteToLog("In ProcessViewerRecord Subroutine", 1)
            Dim retstr As String
            retstr = "C"
            Dim PossibleError As String
            PossibleError = Nothing
            Try
                WriteToLog("Trying", 1)
                Dim goodMsg As Boolean
                goodMsg = True
                ' A message must start with STX and end with ETX. An empty buffer throws here
                ' instead, and the outer Catch turns that into an error result.
                If dbuffer(0) <> _STX Then
                    goodMsg = False
                End If
                If dbuffer(dbuffer.GetUpperBound(0)) <> _ETX Then
                    goodMsg = False
                End If
                If Not Array.IndexOf(dbuffer, _mainDelim) Then
                    goodMsg = False
                End If
                If Not goodMsg Then
                    PossibleError = "ERROR: Bad Message Received"
                    retstr = "E" & VM & PossibleError
                    WriteToLog(PossibleError, 1)
                Else
                    ' A field mark anywhere after the first byte switches all four delimiters to
                    ' the alternate set: TM, SM, VM and FM. These are Shared fields, so the switch
                    ' lasts until the next constructor call.
                    If Array.IndexOf(dbuffer, CByte(_FM)) > 0 Then
                        _recordDelim = _TM
                        recordDelim = TM
                        _pageDelim = _SM
                        pageDelim = SM
                        _pDelim = _VM
                        pDelim = VM
                        _parmDelim = _FM
                        parmDelim = FM
                    End If

                    ' New Byte(n - 3) holds n - 2 bytes, so copying from index 1 keeps exactly
                    ' what lies between STX and ETX. A 10-byte message yields its bytes 1 through
                    ' 8.
                    Dim providerBuffer = New Byte(dbuffer.Length - 3) {}
                    Array.Copy(dbuffer, 1, providerBuffer, 0, providerBuffer.Length)
                    ' Providers by position: 0 holds the report ids, plus an optional options
                    ' entry; 1 holds the report definitions; 2 the image parameters for
                    ' ProcessViewerParms; 3 the execute parameters. Parts 2 and 3 are optional.
                    Dim Providers = f.SplitByteArray(providerBuffer, _mainDelim)

                    ' In MergePdf mode the first provider is read as a source file list, separated
                    ' by pDelim, followed by the destination path. Nothing else in the message is
                    ' used.
                    If priv_execMode = ExecuteMode.MergePdf Then
                        Dim StrParms() As String
                        StrParms = Split(enc.GetString(Providers(0)), parmDelim)
                        Return MergePdf(Split(StrParms(0), pDelim).ToList, StrParms(1))

                    End If

                    Dim parmString As String = enc.GetString(Providers(0))
                    ' These two commands finish at once with "C". The Finally block still runs and
                    ' disposes whatever exists for the current mode.
                    Select Case parmString
                        Case "RETURN.ALL"
                            Return "C"
                        Case "SEND.COPIES"
                            Return "C"
                    End Select

                    ' Execute parameters are applied first because they can change ExecMode, which
                    ' decides just below whether the windows are created.
                    If Providers.Count > 3 Then
                        SetExecuteParms(Providers(3))
                    End If
                    ' Exec mode also gets the windows because it is converted to View further
                    ' down.
                    If ((priv_execMode = ExecuteMode.View Or priv_execMode = ExecuteMode.Exec)) Then
                        Try
                            WriteToLog("Create RVForm", 1)
                            Try
                                ' Any window left from a previous call is disposed first. The
                                ' empty Catch covers the usual case where the field is already
                                ' Nothing.
                                rvf.Dispose()
                                rvf = Nothing
                            Catch w As Exception

                            End Try
                            rvf = New RVForm
                        Catch ex As Exception
                            PossibleError = "RVForm error: " & ex.Message
                            WriteToLog(PossibleError, 5)
                            retstr = "E" & VM & PossibleError
                            Return retstr
                        End Try
                        Try
                            WriteToLog("Create pbar", 1)
                            Try
                                pb.Dispose()
                                pb = Nothing
                            Catch w As Exception

                            End Try
                            pb = New Pbar()
                        Catch ex As Exception
                            PossibleError = "Pbar error: " & ex.Message
                            WriteToLog(PossibleError, 5)
                            retstr = "E" & VM & PossibleError
                            Return retstr
                        End Try
                    End If

                    ' ProcessViewerParms can rewrite Providers(1). A list element passed ByRef is
                    ' copied back after the call, so the split below sees the substituted image
                    ' paths.
                    If Providers.Count > 2 Then
                        ProcessViewerParms(Providers(2), Providers(1))
                    End If

                    ' tmpstr holds one id per report definition in tmp, matched by position. When
                    ' it has more entries than tmp, the last entry carries print options separated
                    ' by pDelim. In order they are: landscape, run stand-alone, printer, length,
                    ' width, duplex, copies and logging.
                    Dim tmpstr() As String = Split(enc.GetString(Providers(0)), parmDelim)
                    Dim tmp As List(Of Byte()) = f.SplitByteArray(Providers(1), _parmDelim)


                    If tmpstr.Count > tmp.Count Then
                        Dim sp() As String = Split(tmpstr(tmpstr.Count - 1), pDelim)
                        If sp.Count > 0 Then
                            Dim pReady As String = UCase(sp(0))
                            ' Flags accept "1" or "TRUE" in any letter case; any other value
                            ' leaves the setting unchanged.
                            If pReady = "1" Then
                                Landscape = True
                                WriteToLog("Landscape set", 1)
                            ElseIf pReady = "TRUE" Then
                                Landscape = True
                                WriteToLog("Landscape set", 1)
                            End If
                            If sp.Count > 2 Then
                                If Len(sp(2)) > 0 Then
                                    ' Assigning Printer switches ExecMode to Print, or to
                                    ' PrintSave if the execute parameters already asked for a
                                    ' save. The print branch below then runs instead of the
                                    ' viewer.
                                    Printer = UCase(sp(2))
                                    WriteToLog("Printer set to:" & Printer, 1)
                                End If
                            End If
                            If sp.Count > 3 Then
                                If Len(sp(3)) > 0 Then
                                    ' The text is converted implicitly to Int32. A non-numeric
                                    ' value throws here, and the outer Catch returns it as an
                                    ' error result.
                                    Length = UCase(sp(3))
                                    WriteToLog("Length set to:" & Length, 1)
                                End If
                            End If
                            If sp.Count > 4 Then
                                If Len(sp(4)) > 0 Then
                                    Width = UCase(sp(4))
                                    WriteToLog("Width set to:" & Width, 1)
                                End If
                            End If
                            If sp.Count > 5 Then
                                pReady = UCase(sp(5))
                                If pReady = "1" Then
                                    Duplex = True
                                    WriteToLog("Duplex set", 1)
                                ElseIf pReady = "TRUE" Then
                                    Duplex = True
                                    WriteToLog("Duplex set", 1)
                                End If
                            End If
                            If sp.Count > 6 Then
                                ' The conversion to Int32 is implicit. The count later sets how
                                ' many times LoadReports walks the report list.
                                Copies = sp(6)
                                WriteToLog("Copies set", 1)
                            End If
                            If sp.Count > 7 Then
                                pReady = sp(7)
                                ' This flag is compared without UCase, so only "1" or upper-case
                                ' "TRUE" turns logging on.
                                If pReady = "1" Then
                                    LogLevel = 10
                                    Logging = 10
                                    WriteToLog("Logging turned on", 1)
                                ElseIf pReady = "TRUE" Then
                                    LogLevel = 10
                                    Logging = 10
                                    WriteToLog("Logging turned on", 1)
                                End If
                            End If

                            ' Handled after all other options. If the flag is on and the mode is
                            ' still View, the raw message is written to ExeTemp in the temp
                            ' folder. A stand-alone viewer program under Program Files is started
                            ' hidden if the file exists, and this run returns "C" without loading
                            ' any report.
                            If sp.Count > 1 Then
                                Dim runExe As Boolean = False
                                pReady = UCase(sp(1))
                                If pReady = "1" Then
                                    runExe = True
                                    WriteToLog("runExe set", 1)
                                ElseIf pReady = "TRUE" Then
                                    runExe = True
                                    WriteToLog("runExe set", 1)
                                End If
                                If runExe And ExecMode = ExecuteMode.View Then

                                    Dim stryDir As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
                                    stryDir = stryDir & "\ObteZo\MinoLor\RVStandAlone.exe"
                                    If System.IO.File.Exists(stryDir) Then
                                        System.IO.File.WriteAllBytes(My.Computer.FileSystem.SpecialDirectories.Temp & "\ExeTemp", dbuffer)
                                        Dim prc As New Process
                                        Dim prcst As New ProcessStartInfo(stryDir)
                                        prcst.WindowStyle = ProcessWindowStyle.Hidden
                                        prcst.CreateNoWindow = True
                                        prc.StartInfo = prcst
                                        prc.Start()
                                    End If
                                    Return retstr
                                End If
                            End If
                        End If
                    End If
                    ' Exec behaves as View from here on. priv_standAlone keeps the form from being
                    ' topmost and makes the cleanup delete ExeTemp.
                    If ExecMode = ExecuteMode.Exec Then
                        ExecMode = ExecuteMode.View
                        priv_standAlone = True
                    End If
                    ' Both shared lists are rebuilt for this run. LoadReports fills ReportList
                    ' with the "Temp" definitions that Save and Print render, and RVReportList
                    ' with the entries the viewer window uses.
                    CurrBatch = 0
                    ReportList = New List(Of Byte())()
                    RVReportList = New List(Of Byte())()

                    WriteToLog("ExecuteMode: " & ExecMode, 1)
                    Select Case priv_execMode
                        Case ExecuteMode.View
                            ' The progress window is reset and shown before loading. DoEvents and
                            ' the short sleep let it paint before the loading loop occupies the
                            ' thread.
                            pb.ProgressBar1.Value = 0
                            pb.TextBox1.Refresh()
                            pb.BntPauRes.Text = "Pause"
                            pb.Refresh()
                            pb.Opacity = 100
                            pb.Show()
                            ' The MDI parent is whatever priv_MdiParent holds; the constructor
                            ' sets it to Nothing.
                            rvf.MdiParent = priv_MdiParent
                            Application.DoEvents()
                            Thread.Sleep(50)
                        Case ExecuteMode.Save
                            WriteToLog("Create Local Report for Save Mode", 1)
                            lviewer = New LocalReport
                            WriteToLog("Viewer Created", 1)
                        Case ExecuteMode.Print
                            WriteToLog("Create Local Report for Print Mode", 1)
                            lviewer = New LocalReport
                            WriteToLog("Viewer Created", 1)
                        Case ExecuteMode.PrintSave
                            WriteToLog("Create Local Report for PrintSave Mode", 1)
                            lviewer = New LocalReport
                            WriteToLog("Viewer Created", 1)
                    End Select

                    WriteToLog("Load Reports", 1)
                    Dim ret As String
                    ' LoadReports returns Nothing on success. Any text, such as "User Canceled",
                    ' skips the output step below, and this method still returns "C".
                    ret = LoadReports(tmp, tmpstr)
                    WriteToLog("Ret from Load Reports: " & ret, 1)
                    If IsNothing(ret) Then

                        WriteToLog("ExecMode: " & priv_execMode, 1)
                        fin = False
                        Select Case priv_execMode
                            Case ExecuteMode.View
                                WriteToLog("StandAlone: " & priv_standAlone, 1)
                                ' The progress window is hidden before the report window is shown,
                                ' so only one of them is visible at a time.
                                pb.Opacity = 0
                                pb.Hide()
                                If priv_standAlone Then
                                    rvf.TopMost = False
                                End If
                                WriteToLog("Show RVFORM: " & rvf.Name, 1)
                                rvf.Opacity = 100
                                rvf.Show()
                                WriteToLog("Entering fin Loop", 1)
                                ' Blocks the COM call, pumping window messages every 50 ms, until
                                ' the shared fin flag becomes True.
                                Do Until fin
                                    Application.DoEvents()
                                    Thread.Sleep(50)
                                Loop
                                WriteToLog("Out of fin Loop", 1)

                                tmp = Nothing
                            Case ExecuteMode.Save
                                ' SaveReport returns Nothing on success, which becomes "C"; an
                                ' error text is passed through unchanged.
                                retstr = SaveReport()
                                If retstr = Nothing Then
                                    retstr = "C"
                                End If
                            Case ExecuteMode.Print
                                retstr = PrintReport()
                                If retstr = Nothing Then
                                    retstr = "C"
                                End If
                            ' Printing runs only when the save returned Nothing, so a failed save
                            ' skips the print and its error is returned.
                            Case ExecuteMode.PrintSave
                                retstr = SaveReport()
                                If retstr = Nothing Then
                                    retstr = PrintReport()
                                End If
                                If retstr = Nothing Then
                                    retstr = "C"
                                End If
                        End Select
                    End If
                End If


            Catch ex As Exception
                PossibleError = "ERROR: " & ex.Message
                retstr = "E" & VM & PossibleError
                WriteToLog(PossibleError, 1)

            Finally
                WriteToLog("Finally", 1)
                dbuffer = Nothing
                Try
                    WriteToLog("Try to Cleanup Temp Files", 1)
                    ' ProcessViewerParms copies images as Temp<n>.jpg into the all-users data
                    ' folder. Every top-level file there whose name starts with "Temp" is deleted
                    ' after each run.
                    Dim tempDir As String = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
                    If My.Computer.FileSystem.DirectoryExists(tempDir) = True Then
                        Dim spaths As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(tempDir, FileIO.SearchOption.SearchTopLevelOnly, "Temp*")
                        For Each s As String In spaths
                            My.Computer.FileSystem.DeleteFile(s)
                        Next
                        spaths = Nothing
                    End If
                    tempDir = Nothing
                    If priv_standAlone Then
                        My.Computer.FileSystem.DeleteFile(My.Computer.FileSystem.SpecialDirectories.Temp & "\ExeTemp")
                    End If
                Catch ex As Exception
                    WriteToLog("Problem Cleaning Up Temp Files ; " & ex.Message, 1)
                End Try
                Try
                    WriteToLog("Try to Dispose Objects", 1)
                    ' Disposal follows the mode at the end of the run. This can differ from the
                    ' mode at the start, because a printer or save setting in the message may have
                    ' changed it.
                    Select Case ExecMode
                        Case ExecuteMode.View
                            WriteToLog("Dispose RVForm and Pbar", 1)
                            rvf.Dispose()
                            pb.Dispose()
                            rvf = Nothing
                            pb = Nothing
                        Case ExecuteMode.Save, ExecuteMode.Print, ExecuteMode.PrintSave
                            WriteToLog("Dispose Local Report", 1)
                            lviewer.Dispose()
                            lviewer = Nothing
                    End Select
                Catch ex As Exception
                    WriteToLog("Problem Disposing Objects ; " & ex.Message, 1)
                End Try
            End Try
            WriteToLog("Done ProcessViewerRecord Subroutine", 1)
            Return retstr
        End Function
        ''' <summary>
        ''' Walks the report definitions Copies times, pairing each with its id in IdStrArray by
        ''' position. In View mode every entry takes the first branch, because firstcall is set back
        ''' to True. In the other modes only the first entry loads as the main definition, and later
        ''' ones become subreports named by their id. Returns Nothing, or "User Canceled" when the
        ''' progress window is cancelled.
        ''' </summary>
        Private Function LoadReports(ByRef rptlist As List(Of Byte()), ByRef IdStrArray() As String) As String
            Dim loadcnt As Int32 = -1
            Dim tempcnt As Int32 = 0
            Dim firstcall As Boolean = True
            Dim retstr As String = Nothing
            ' Unset sizes default to Letter in hundredths of an inch: 1100 by 850, that is 11 by
            ' 8.5 inches. The properties themselves are updated, so SaveReport and PrintReport see
            ' the same defaults.
            If Length = 0 Then
                Length = 11 * 100
            End If
            If Width = 0 Then
                Width = 8.5 * 100
            End If
            If priv_execMode = ExecuteMode.View Then
                rvf.rptLength = Length
                rvf.rptWidth = Width
                rvf.rptDuplex = Duplex
                rvf.rptLandscape = Landscape
            End If
            Dim rptReport As MemoryStream
            ' With fewer than 100 loads, each load adds 100 / totalCnt to the bar; otherwise every
            ' pbCnt-th load adds 1. Assignment to Int32 rounds half to even. So 3 reports with 2
            ' copies give totalCnt 6 and steps of 17, while 250 loads give a pbCnt of 2, since 2.5
            ' rounds down.
            Dim totalCnt As Int32 = rptlist.Count * Copies
            Dim pbCnt As Int32 = totalCnt / 100
            Dim zz As Int32 = -1
            If totalCnt < 100 Then
                pbCnt = 100 / totalCnt
            End If
            ' The shared pause and cancel flags are cleared here and polled before each entry in
            ' View mode.
            pbarCancel = False
            pbarPause = False
            WriteToLog("rptlist Count: " & rptlist.Count, 1)
            ' zz restarts with each pass, so the id index follows the entry's position in rptlist.
            ' With two "Temp" entries and Copies = 3, ReportList ends up holding 6 entries.
            For x As Int32 = 1 To Copies Step 1
                zz = -1
                For Each rpt As Byte() In rptlist
                    loadcnt = loadcnt + 1
                    zz = zz + 1
                    Try
                        WriteToLog("Create MemoryStream Object", 1)
                        rptReport = New MemoryStream(rpt)
                        Try
                            If firstcall Then

                                If priv_execMode = ExecuteMode.View Then
                                    Try
                                        ' Waits while paused. Cancelling jumps to
                                        ' ReportManualClose, which ends only the current pass.
                                        ' Because pbarCancel stays True, every later pass also
                                        ' stops at its first entry.
                                        Do While pbarPause And Not pbarCancel
                                            Application.DoEvents()
                                            Thread.Sleep(50)
                                        Loop
                                        If pbarCancel Then
                                            retstr = "User Canceled"
                                            GoTo ReportManualClose
                                        End If
                                        If totalCnt < 100 Then
                                            pb.ProgressBar1.Value += pbCnt
                                        Else
                                            Try
                                                If loadcnt Mod pbCnt = 0 Then
                                                    pb.ProgressBar1.Value += 1
                                                End If
                                            Catch e As Exception

                                            End Try
                                        End If
                                        If loadcnt >= totalCnt Then
                                            pb.ProgressBar1.Value = 100
                                        End If
                                    Catch ex As Exception
                                        ' Any failure while moving the bar, such as a value the
                                        ' bar rejects, just fills it to 100.
                                        pb.ProgressBar1.Value = 100
                                    End Try

                                    ' Only a lone report, or an entry whose id starts with "Temp",
                                    ' goes into the viewer list. A lone non-"Temp" report is also
                                    ' loaded straight into ReportViewer1, with a custom paper
                                    ' size, and the same page settings go to ReportViewer2.
                                    If (Mid(IdStrArray(zz), 1, 4) = "Temp") Or (rptlist.Count = 1) Then
                                        If Mid(IdStrArray(zz), 1, 4) <> "Temp" Then
                                            With rvf
                                                .ReportViewer1.LocalReport.LoadReportDefinition(rptReport)
                                                Dim layout As ReportPageSettings = .ReportViewer1.LocalReport.GetDefaultPageSettings()
                                                Dim page As New PageSettings()

                                                ' PaperSize dimensions are in hundredths of an inch,
                                                ' so Length and Width can be used directly: 1100 by
                                                ' 850 is 11 by 8.5 inches.
                                                page.PaperSize = layout.PaperSize
                                                page.PaperSize.RawKind = PaperKind.Custom
                                                page.PaperSize.Height = Length
                                                page.PaperSize.Width = Width
                                                page.Margins = layout.Margins
                                                page.Landscape = Landscape
                                                .ReportViewer1.SetPageSettings(page)
                                                .ReportViewer2.SetPageSettings(page)

                                            End With
                                        End If
                                        RVReportList.Add(rpt)
                                    End If
                                    ' ReportName keeps the first non-"Temp" id seen. It later
                                    ' serves as the display name and the default file name.
                                    If (Mid(IdStrArray(zz), 1, 4) <> "Temp") Then
                                        If ReportName = Nothing Then
                                            ReportName = IdStrArray(zz)
                                        End If
                                    End If
                                    firstcall = True
                                Else


                                    WriteToLog("Load Report Def from memory stream", 1)
                                    ' Outside View mode the first entry becomes the main
                                    ' definition. EnableExternalImages lets it load images from
                                    ' file paths.
                                    lviewer.EnableExternalImages = True
                                    If ReportName = Nothing Then
                                        ReportName = IdStrArray(zz)
                                    End If
                                    lviewer.DisplayName = ReportName
                                    lviewer.LoadReportDefinition(rptReport)
                                    firstcall = False
                                End If
                                WriteToLog("Report " & IdStrArray(zz) & " loaded", 5)
                            Else
                                ' Subreports are registered under their id, the name the main
                                ' definition uses to refer to them.
                                If Mid(IdStrArray(zz), 1, 4) = "Temp" Then
                                    tempcnt = tempcnt + 1
                                End If
                                If priv_execMode = ExecuteMode.View Then
                                    rvf.ReportViewer1.LocalReport.LoadSubreportDefinition(IdStrArray(zz), rptReport)
                                Else
                                    WriteToLog("Load SubReport Def from memory stream", 1)
                                    lviewer.LoadSubreportDefinition(IdStrArray(zz), rptReport)
                                End If
                                WriteToLog("SubReport " & IdStrArray(zz) & " loaded", 5)
                            End If
                            ' Only "Temp" entries, in both modes, are collected for SaveReport and
                            ' PrintReport, which render each one separately.
                            If Mid(IdStrArray(zz), 1, 4) = "Temp" Then
                                ReportList.Add(rpt)
                            End If
                        Catch ex As Exception
                            ' A definition that fails to load is only logged, and loading goes on
                            ' with the next entry.
                            WriteToLog("Could not load: " & IdStrArray(zz) & "; Exception: " & ex.Message, 1)
                        End Try
                        WriteToLog("Dispose of MemoryStream Object", 1)
                        rptReport = Nothing
                    Catch ex As Exception
                        WriteToLog("Problem creating MemoryStream Object ; Exception: " & ex.Message, 1)
                    End Try
                    WriteToLog("Dispose of Rpt Object", 1)
                    rpt = Nothing
                    Application.DoEvents()
                Next
ReportManualClose:
            Next

            Return retstr
        End Function
        ''' <summary>
        ''' Renders each ReportList entry to PDF and joins all their pages into one file at FullPath
        ''' using iTextSharp. The first rendering is written to FullPath only to read its first page
        ''' size; FullPath is then recreated as the merged output. Every rendering, the first
        ''' included, passes through the scratch file Temp in the temp folder, whose pages are
        ''' imported before it is deleted. Returns Nothing on success, or "E" + VM + message.
        ''' </summary>
        Private Function SaveReport() As String
            WriteToLog("In SaveReport Function", 1)
            Dim retstr As String = Nothing
            Dim warnings() As Warning = Nothing
            Dim streamIds() As String = Nothing
            Dim mtype As String = Nothing
            Dim outputMethod As String = Nothing
            Dim filenameExt As String = Nothing
            Dim devInfo As String = Nothing
            Dim bytes As Byte() = Nothing
            Dim tmppath As String = My.Computer.FileSystem.SpecialDirectories.Temp
            ' Sizes convert from hundredths to inches: Length 1100 and Width 850 give 11in high by
            ' 8.5in wide. Landscape swaps them to 8.5in high by 11in wide.
            devInfo = "<DeviceInfo>" & "<PageHeight>" & (Length / 100) & "in</PageHeight>" & "<PageWidth>" & (Width / 100) & "in</PageWidth>" & "</DeviceInfo>"
            If Landscape Then
                devInfo = "<DeviceInfo>" & "<PageHeight>" & (Width / 100) & "in</PageHeight>" & "<PageWidth>" & (Length / 100) & "in</PageWidth>" & "</DeviceInfo>"
            End If


            Try
                WriteToLog("Check if folder: " & priv_filePath & " exists", 1)
                If Directory.Exists(priv_filePath) Then
                    WriteToLog("Folder: " & priv_filePath & " exists", 1)
                    lviewer.ListRenderingExtensions()
                    ' Without a file name, the report id recorded by LoadReports is used.
                    If priv_fileName = Nothing Then
                        priv_fileName = ReportName
                    End If
                    Dim i As Int32 = -1
                    Dim fstream As FileStream
                    Dim reader As PdfReader = Nothing
                    Dim pdfDoc As Document = Nothing
                    Dim pdfcopyprov As PdfCopy = Nothing

                    Dim importedPage As PdfImportedPage = Nothing

                    WriteToLog("Report List Count: " & ReportList.Count, 1)
                    For Each rpt As Byte() In ReportList
                        i = i + 1
                        WriteToLog("rpt byte count: " & rpt.Count & " for page: " & i + 1, 1)

                        WriteToLog("Load Page: " & i + 1, 1)

                        lviewer.LoadReportDefinition(New MemoryStream(rpt))

                        WriteToLog("Render page: " & i + 1, 1)

                        Try
                            ' Rendering always targets PDF, because the pages are merged with a
                            ' PDF copier below.
                            bytes = lviewer.Render("PDF", devInfo, mtype, outputMethod, filenameExt, streamIds, warnings)
                        Catch e As Exception
                            retstr = "Render ERROR: " & e.Message
                            WriteToLog(retstr, 1)
                            Dim inner = e.InnerException
                            Do While inner IsNot Nothing
                                WriteToLog("Inner Message: " & inner.Message, 1)
                                inner = inner.InnerException
                            Loop
                            ' Closing the document releases the output file.
                            If pdfDoc IsNot Nothing Then pdfDoc.Close()
                            Return "E" & VM & retstr
                        End Try
                        WriteToLog("Rendered byte count: " & bytes.Count & " for page: " & i + 1, 1)
                        ' Only the first rendering sets up the merged document. Its first page's
                        ' size, rotation included, becomes the document's default page size.
                        If i = 0 Then
                            WriteToLog("Create initial FileStream to " & FullPath, 1)
                            fstream = New FileStream(FullPath, FileMode.Create)
                            WriteToLog("Attempt Write FileStream to: " & FullPath, 1)
                            fstream.Write(bytes, 0, bytes.Length)
                            fstream.Close()
                            WriteToLog("FileStream Written to: " & FullPath, 1)
                            WriteToLog("Create Reader: " & FullPath, 1)
                            reader = New PdfReader(FullPath)
                            WriteToLog("Create Document", 1)
                            pdfDoc = New Document(reader.GetPageSizeWithRotation(1))
                            reader.Close()
                            WriteToLog("Create CopyProvider", 1)
                            ' FileMode.Create truncates the probe file just read, so FullPath ends
                            ' up holding only the merged output.
                            pdfcopyprov = New PdfCopy(pdfDoc, New FileStream(FullPath, FileMode.Create))
                            WriteToLog("Open Document", 1)
                            pdfDoc.Open()
                        End If
                        WriteToLog("Create FileStream to " & tmppath & "\Temp", 1)
                        fstream = New FileStream(tmppath & "\Temp", FileMode.Create)
                        WriteToLog("Attempt Write FileStream to: " & tmppath & "\Temp", 1)
                        fstream.Write(bytes, 0, bytes.Length)
                        reader.Close()
                        fstream.Close()
                        WriteToLog("Create Reader: " & tmppath & "\Temp", 1)
                        reader = New PdfReader(tmppath & "\Temp")

                        ' iTextSharp numbers pages from 1, so this copies every page of the
                        ' current rendering in order.
                        For pageCount As Integer = 1 To reader.NumberOfPages
                            WriteToLog("ImportedPage", 1)
                            importedPage = pdfcopyprov.GetImportedPage(reader, pageCount)
                            WriteToLog("Add Page", 1)
                            pdfcopyprov.AddPage(importedPage)
                        Next
                        WriteToLog("Close Reader", 1)
                        reader.Close()
                        WriteToLog("Delete File: " & tmppath & "\Temp", 1)
                        System.IO.File.Delete(tmppath & "\Temp")
                        fstream.Close()
                        fstream.Dispose()

                        fstream = Nothing
                        bytes = Nothing
                    Next
                    ' The message box is shown only when ShowSaveMsg is set, and it blocks until
                    ' it is dismissed.
                    If priv_saveMsg Then
                        MsgBox("Report exported to " & FullPath)
                    End If
                    ' Closing the document completes the merged file. With an empty ReportList,
                    ' pdfDoc is still Nothing here, and the resulting exception comes back as a
                    ' Save ERROR result.
                    pdfDoc.Close()
                    reader.Close()
                    pdfcopyprov.Close()
                Else
                    ' A missing folder is reported without creating it, and nothing is rendered.
                    retstr = "Directory (" & priv_filePath & ") does not exist."
                    SaveReport = "E" & VM & retstr
                    Exit Function
                End If

            Catch ex As Exception
                retstr = "Save ERROR: " & ex.Message
                WriteToLog(retstr, 1)
                SaveReport = "E" & VM & retstr
                Exit Function
            Finally
                warnings = Nothing
                streamIds = Nothing
                mtype = Nothing
                outputMethod = Nothing
                filenameExt = Nothing
                devInfo = Nothing
            End Try
            WriteToLog("Done SaveReport Function. Returning: " & retstr, 1)
            Return retstr
        End Function

        ''' <summary>
        ''' Renders each ReportList entry as EMF pages into m_streams through CreateStream, rewinds
        ''' the streams and resets m_currentPageIndex. It then hands off to rptPrint with the
        ''' printer, orientation and duplex flag. rptPrint signals success with "0"; any other text
        ''' is returned as an error.
        ''' </summary>
        Private Function PrintReport() As String
            Dim retstr As String = Nothing
            Dim DefaultPrinter As String
            Dim warnings() As Warning = Nothing
            m_streams = New List(Of Stream)()

            ' Margins are zero, and the page size comes from Length and Width in inches, swapped
            ' for landscape as in SaveReport.
            Dim devInfo As String = "<DeviceInfo>" &
                "<OutputFormat>emf</OutputFormat>" &
                "<PageWidth>" & (Width / 100) & "in</PageWidth>" &
                "<PageHeight>" & (Length / 100) & "in</PageHeight>" &
                "<MarginTop>0.0in</MarginTop>" &
                "<MarginLeft>0.0in</MarginLeft>" &
                "<MarginRight>0.0in</MarginRight>" &
                "<MarginBottom>0.0in</MarginBottom>" &
                "</DeviceInfo>"
            If Landscape Then
                devInfo = "<DeviceInfo>" &
                "<OutputFormat>emf</OutputFormat>" &
                "<PageWidth>" & (Length / 100) & "in</PageWidth>" &
                "<PageHeight>" & (Width / 100) & "in</PageHeight>" &
                "<MarginTop>0.0in</MarginTop>" &
                "<MarginLeft>0.0in</MarginLeft>" &
                "<MarginRight>0.0in</MarginRight>" &
                "<MarginBottom>0.0in</MarginBottom>" &
                "</DeviceInfo>"
            End If

            ' Render the report
            For Each rpt As Byte() In ReportList
                lviewer.LoadReportDefinition(New MemoryStream(rpt))
                Try
                    ' Rendering with a callback asks CreateStream for a new stream for each page.
                    ' A failure on any entry stops the whole print with an error.
                    lviewer.Render("Image", devInfo, AddressOf CreateStream, warnings)
                Catch e As Exception
                    WriteToLog("Error rending page: " & e.Message, 1)
                    Return "E" & VM & "Error rending page: " & e.Message
                End Try

            Next

            ' Rendering leaves each stream positioned at its end; printing reads from the start,
            ' so every stream is rewound.
            For Each strm As Stream In m_streams
                strm.Position = 0
            Next

            m_currentPageIndex = 0

            DefaultPrinter = rptPrint(Printer, Landscape, Duplex, True)
            If DefaultPrinter <> "0" Then
                retstr = "E" & VM & DefaultPrinter
            End If
            Return retstr

        End Function

        ''' <summary>
        ''' Callback for LocalReport.Render. Each call supplies a new MemoryStream and appends it to
        ''' m_streams, so the list holds the pages in rendering order across all reports. The name,
        ''' extension, encoding, MIME type and seek arguments are not needed for in-memory pages.
        ''' </summary>
        Private Function CreateStream(name As String, fileNameExtension As String, encoding As System.Text.Encoding, mimeType As String, willSeek As Boolean) As Stream
            Dim strReturn As Stream = New System.IO.MemoryStream()
            m_streams.Add(strReturn)
            Return strReturn
        End Function

        ''' <summary>
        ''' Reads the execute parameters, split by parmDelim. Field 0 asks for a save ("1" or
        ''' "SAVE"). Field 1 gives the save type as a number from 0 to 3 or as a name. Field 2 is
        ''' the file name, field 3 the folder, and field 4 whether to show a message box after
        ''' saving. Empty or unrecognised values leave the current setting unchanged.
        ''' </summary>
        Private Sub SetExecuteParms(ByVal TheseParms As Byte())
            WriteToLog("In SetExecuteParms Subroutine", 1)
            If TheseParms.Length < 1 Then
                WriteToLog("No Parms...Exiting", 1)
                Exit Sub
            End If
            Dim InputStr() As String
            InputStr = Split(enc.GetString(TheseParms), parmDelim)
            If InputStr.Count > 0 AndAlso Len(InputStr(0)) <> 0 Then
                Dim pReady As String
                pReady = UCase(InputStr(0))
                If pReady = "1" Then
                    ExecMode = ExecuteMode.Save
                ElseIf pReady = "SAVE" Then
                    ExecMode = ExecuteMode.Save
                End If
            End If
            ' Setting SaveType here switches to Save mode even when field 0 is empty.
            If InputStr.Count > 1 AndAlso Len(InputStr(1)) <> 0 Then
                Dim pReady As String
                pReady = UCase(InputStr(1))
                If pReady = "0" Then
                    SaveType = SaveTypes.PDF
                ElseIf pReady = "1" Then
                    SaveType = SaveTypes.WORD
                ElseIf pReady = "2" Then
                    SaveType = SaveTypes.EXCEL
                ElseIf pReady = "3" Then
                    SaveType = SaveTypes.TIFF
                ElseIf pReady = "PDF" Then
                    SaveType = SaveTypes.PDF
                ElseIf pReady = "WORD" Then
                    SaveType = SaveTypes.WORD
                ElseIf pReady = "EXCEL" Then
                    SaveType = SaveTypes.EXCEL
                ElseIf pReady = "TIFF" Then
                    SaveType = SaveTypes.TIFF
                End If
            End If
            ' The file name is applied after the type, so an extension in it wins. Type "WORD"
            ' with file name "Inv.pdf" ends up as PDF through SetType.
            If InputStr.Count > 2 AndAlso Len(InputStr(2)) <> 0 Then
                FileName = InputStr(2)
            End If
            ' The folder is applied last. A value containing a dot is read as folder plus file,
            ' and replaces the name taken from field 2.
            If InputStr.Count > 3 AndAlso Len(InputStr(3)) <> 0 Then
                FilePath = InputStr(3)

            End If
            If InputStr.Count > 4 AndAlso Len(InputStr(4)) <> 0 Then
                Dim pReady As String = UCase(InputStr(4))
                If pReady = "1" Then
                    ShowSaveMsg = True
                ElseIf pReady = "TRUE" Then
                    ShowSaveMsg = True
                End If
            End If
            InputStr = Nothing
            WriteToLog("ExecMode: " & ExecMode, 1)
            WriteToLog("SaveType: " & SaveType, 1)
            WriteToLog("FileName: " & FileName, 1)
            WriteToLog("FilePath: " & FilePath, 1)
            WriteToLog("ShowSaveMsg: " & ShowSaveMsg, 1)
            WriteToLog("Done SetExecuteParms Subroutine", 1)
        End Sub

        ''' <summary>
        ''' Copies image files into numbered Temp&lt;n&gt;.jpg files and writes their paths into the
        ''' report data in place of search tokens. Both arguments are split by parmDelim. The n-th
        ''' non-empty parameter entry works on data entry n, because lcnt is increased before it is
        ''' used, so data entry 0 is never changed. ThisArray is rebuilt only when a replacement was
        ''' made.
        ''' </summary>
        Private Sub ProcessViewerParms(ByVal TheseParms As Byte(), ByRef ThisArray As Byte())
            WriteToLog("In ProcessViewerParms Subroutine", 1)
            If TheseParms.Length < 1 Then
                WriteToLog("No Parms...Exiting", 1)
                Exit Sub
            End If
            Dim InputStr() As String
            InputStr = Split(enc.GetString(TheseParms), parmDelim)
            Dim DataStr() As String = Split(enc.GetString(ThisArray), parmDelim)
            Dim seq() As String = Nothing
            Dim pageData() As String = Nothing
            Dim lineData() As String = Nothing
            Dim dataPoints() As String = Nothing
            Dim namesData() As String = Nothing
            Dim lineNo() As String = Nothing
            Dim fileNames() As String = Nothing
            Dim imagefile As String = Nothing
            Dim lcnt As Int16 = 0
            Dim pcnt As Int16 = 0
            Dim ReplaceParms As Boolean = False
            Dim rCoName As String = Nothing
            For Each parm As String In InputStr
                ' In View mode the bar advances on every entry and wraps to 0 at 100, so it keeps
                ' moving however much work there is.
                If priv_execMode = ExecuteMode.View Then
                    If pb.ProgressBar1.Value >= 100 Then
                        pb.ProgressBar1.Value = 0
                    End If
                    pb.ProgressBar1.PerformStep()
                End If
                If Not Len(parm) = 0 Then
                    ' Each parameter entry, split by pDelim, holds per page the tokens, the
                    ' folders and the file names. Each of these is split by pageDelim into pages,
                    ' then by recordDelim into items. An optional fourth part, kept in rCoName,
                    ' selects special handling.
                    seq = Split(parm, pDelim)
                    lcnt += 1
                    If priv_execMode = ExecuteMode.View Then
                        If pb.ProgressBar1.Value >= 100 Then
                            pb.ProgressBar1.Value = 0
                        End If
                        pb.ProgressBar1.PerformStep()
                    End If

                    pageData = Split(seq(0), pageDelim)
                    lineData = Split(seq(1), pageDelim)
                    namesData = Split(seq(2), pageDelim)
                    If seq.GetUpperBound(0) > 2 Then
                        rCoName = seq(3)
                    End If
                    Dim dataidx As Int32 = -1
                    For Each page As String In pageData
                        If priv_execMode = ExecuteMode.View Then
                            If pb.ProgressBar1.Value >= 100 Then
                                pb.ProgressBar1.Value = 0
                            End If
                            pb.ProgressBar1.PerformStep()
                        End If
                        dataidx = dataidx + 1
                        ' Pages that have no matching folder list are skipped.
                        If dataidx < lineData.Length Then
                            dataPoints = Split(page, recordDelim)
                            lineNo = Split(lineData(dataidx), recordDelim)
                            fileNames = Split(namesData(dataidx), recordDelim)
                            ' lnidx follows folderPath through lineNo and its file names.
                            Dim lnidx As Int32 = -1
                            For Each folderPath As String In lineNo
                                Dim nmidx As Int16 = -1
                                ' lnidx stops at the last file name, so extra folders reuse that
                                ' name.
                                If fileNames.GetUpperBound(0) > lnidx Then
                                    lnidx = lnidx + 1
                                End If
                                Dim bstr As String = Nothing
                                Dim estr As String = Nothing


                                ' For "SI" no file is copied: folder and file name are joined and
                                ' written in place of the token directly.
                                If rCoName = "SI" Then
                                    Dim namedFile As String
                                    namedFile = (lineNo(lnidx) & "\" & fileNames(lnidx))
                                    Dim srchI As Int32 = DataStr(lcnt).IndexOf(dataPoints(lnidx))
                                    ' The token must be found past position 0 to be replaced. In
                                    ' "abc TOKEN xyz", TOKEN is found at 4: bstr is "abc ", spos
                                    ' is 10 and estr is " xyz". The entry becomes "abc " + path +
                                    ' " xyz", then trimmed; slen may exceed the rest of the
                                    ' string, which Mid tolerates.
                                    If srchI > 0 Then
                                        Dim spos As Int32 = srchI + Len(dataPoints(lnidx)) + 1
                                        Dim slen As Int32 = Len(DataStr(lcnt)) - srchI + Len(dataPoints(lnidx)) + 1
                                        bstr = Mid(DataStr(lcnt), 1, srchI)
                                        estr = Mid(DataStr(lcnt), spos, slen)
                                        DataStr(lcnt) = Trim(bstr & namedFile & estr)
                                        ReplaceParms = True
                                        spos = Nothing
                                        slen = Nothing
                                    End If
                                    namedFile = Nothing
                                    srchI = Nothing
                                Else

                                    ' Unless the third-last character is a backslash, a
                                    ' two-character subfolder taken from the end of the file name
                                    ' is appended. A one-character name is first padded with 0, so
                                    ' folder D:\img and file 7 give D:\img\07. Len And Not(...) is
                                    ' a bitwise And with -1 or 0, so "PSP" skips the subfolder.
                                    If Len(folderPath) > 2 Then
                                        If Not Mid(folderPath, Len(folderPath) - 2, 1) = "\" Then
                                            If Len(fileNames(lnidx)) = 1 Then
                                                fileNames(lnidx) = "0" & fileNames(lnidx)
                                            End If
                                            If Len(fileNames(lnidx)) And Not (rCoName = "PSP") Then
                                                folderPath = folderPath & "\" & Mid(fileNames(lnidx), Len(fileNames(lnidx)) - 1, 2)
                                            End If
                                        End If
                                    End If
                                    If My.Computer.FileSystem.DirectoryExists(folderPath) Then

                                        Dim files As ReadOnlyCollection(Of String) = Nothing
                                        ' "RENVIDEX" matches names followed by an underscore; all
                                        ' other codes match the name with any extension.
                                        If rCoName = "RENVIDEX" Then
                                            files = My.Computer.FileSystem.GetFiles(folderPath, FileIO.SearchOption.SearchTopLevelOnly, fileNames(lnidx) & "_*")
                                        Else
                                            files = My.Computer.FileSystem.GetFiles(folderPath, FileIO.SearchOption.SearchTopLevelOnly, fileNames(lnidx) & ".*")
                                        End If

                                        Dim sf As String = Nothing
                                        Dim st As Int16 = 0
                                        Dim spaths As New Collection(Of String)
                                        spaths.Clear()
                                        ' For "PSP", files whose path ends in a digit are moved
                                        ' behind the rest, keeping their relative order.
                                        If rCoName = "PSP" Then
                                            Dim stemp As New Collection(Of String)
                                            For Each s As String In files
                                                If IsNumeric(Mid(s, Len(s), 1)) = True Then
                                                    stemp.Add(s)
                                                Else
                                                    spaths.Add(s)
                                                End If
                                            Next
                                            For Each s As String In stemp
                                                spaths.Add(s)
                                            Next
                                            stemp = Nothing
                                        Else
                                            For Each s As String In files
                                                spaths.Add(s)
                                            Next
                                        End If
                                        sf = Nothing
                                        st = 0

                                        ' st is not reset per token, so successive tokens take
                                        ' successive files. Files whose path ends in T or 0 are
                                        ' passed over, except for "PSP".
                                        For Each line As String In dataPoints
                                            Dim gotFile As Boolean = False
                                            nmidx = nmidx + 1
                                            Do While Not (st >= spaths.Count Or gotFile)
                                                If spaths.Count >= nmidx Then
                                                    sf = spaths(st)
                                                    If (Not Mid(sf, Len(sf), 1) = "T" And Not Mid(sf, Len(sf), 1) = "0") Or rCoName = "PSP" Then
                                                        gotFile = True
                                                        ' With more than one file name, the token index
                                                        ' follows the folder index instead of the token
                                                        ' loop.
                                                        If fileNames.GetUpperBound(0) > 0 Then
                                                            nmidx = lnidx
                                                        End If
                                                        If nmidx <= dataPoints.GetUpperBound(0) Then
                                                            If Not Len(dataPoints(nmidx)) = 0 Then
                                                                pcnt = pcnt + 1
                                                                ' pcnt runs across the whole call, so each copy gets
                                                                ' a new Temp<n>.jpg in the all-users data folder.
                                                                ' The cleanup in ProcessViewerRecord removes these
                                                                ' files.
                                                                imagefile = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & "\Temp" & pcnt & ".jpg"
                                                                FileCopy(sf, imagefile)
                                                                Dim srchI As Int32 = DataStr(lcnt).IndexOf(dataPoints(nmidx))
                                                                If srchI > 0 Then
                                                                    Dim spos As Int32 = srchI + Len(dataPoints(nmidx)) + 1
                                                                    Dim slen As Int32 = Len(DataStr(lcnt)) - srchI + Len(dataPoints(nmidx)) + 1
                                                                    bstr = Mid(DataStr(lcnt), 1, srchI)
                                                                    estr = Mid(DataStr(lcnt), spos, slen)
                                                                    DataStr(lcnt) = Trim(bstr & imagefile & estr)
                                                                    ReplaceParms = True
                                                                    spos = Nothing
                                                                    slen = Nothing
                                                                End If
                                                                srchI = Nothing

                                                            End If
                                                        End If
                                                    End If
                                                End If
                                                st = st + 1
                                            Loop
                                            gotFile = False
                                        Next
                                        sf = Nothing
                                        st = 0

                                        spaths = Nothing
                                    End If
                                End If
                                bstr = Nothing
                                estr = Nothing
                                nmidx = 0
                            Next
                        End If
                    Next
                    dataidx = 0


                End If
            Next
            If ReplaceParms Then
                ' The rebuilt data reaches the caller through the ByRef argument.
                ThisArray = f.JoinStringArray(DataStr, _parmDelim, enc)
            End If
            DataStr = Nothing
            seq = Nothing
            pageData = Nothing
            lineData = Nothing
            dataPoints = Nothing
            namesData = Nothing
            lineNo = Nothing
            fileNames = Nothing
            imagefile = Nothing
            lcnt = 0
            pcnt = 0
            ReplaceParms = False
            rCoName = Nothing
            WriteToLog("Done ProcessViewerParms Subroutine", 1)
        End Sub
        ''' <summary>
        ''' Only the first three letters, lower-cased, are checked: "docx" gives WORD, "TIFF" gives
        ''' TIFF, and anything else falls back to PDF. Going through SaveType resets the extension
        ''' to the standard one, so "Inv.docx" is saved as Inv.doc, and Save mode is forced.
        ''' </summary>
        Private Sub SetType(ByVal Ext As String)
            Select Case Microsoft.VisualBasic.Left(LCase(Ext), 3)
                Case "doc"
                    SaveType = SaveTypes.WORD
                Case "xls"
                    SaveType = SaveTypes.EXCEL
                Case "tif"
                    SaveType = SaveTypes.TIFF
                Case Else
                    SaveType = SaveTypes.PDF
            End Select
        End Sub

        ''' <summary>
        ''' Joins existing PDF files into destination in list order, importing every page of each
        ''' file. The first file's first page size, rotation included, sets the document size.
        ''' Returns "C", or "E" + VM + message; an empty list or an unreadable file ends in the
        ''' error result.
        ''' </summary>
        Private Function MergePdf(ByVal source As List(Of String), ByVal destination As String) As String
            WriteToLog("In MergePdf Function", 1)
            Dim retstr As String = "C"
            Try
                Dim i As Int32 = -1
                Dim reader As PdfReader = Nothing
                Dim pdfDoc As Document = Nothing
                Dim pdfcopyprov As PdfCopy = Nothing

                Dim importedPage As PdfImportedPage = Nothing

                WriteToLog("Report List Count: " & source.Count, 1)
                For Each rpt In source
                    i = i + 1

                    If i = 0 Then
                        WriteToLog("Create Reader: " & rpt, 1)
                        reader = New PdfReader(rpt)
                        WriteToLog("Create Document", 1)
                        pdfDoc = New Document(reader.GetPageSizeWithRotation(1))
                        reader.Close()
                        WriteToLog("Create CopyProvider", 1)
                        ' The first file is opened twice: once only for its page size, then again
                        ' in the loop to copy its pages.
                        pdfcopyprov = New PdfCopy(pdfDoc, New FileStream(destination, FileMode.Create))
                        WriteToLog("Open Document", 1)
                        pdfDoc.Open()
                    End If
                    WriteToLog("Create Reader: " & rpt, 1)
                    reader = New PdfReader(rpt)

                    For pageCount As Integer = 1 To reader.NumberOfPages
                        WriteToLog("ImportedPage", 1)
                        importedPage = pdfcopyprov.GetImportedPage(reader, pageCount)
                        WriteToLog("Add Page", 1)
                        pdfcopyprov.AddPage(importedPage)
                    Next
                    WriteToLog("Close Reader", 1)
                    reader.Close()
                Next
                pdfDoc.Close()
                reader.Close()
                pdfcopyprov.Close()
            Catch ex As Exception
                retstr = "MergePdf ERROR: " & ex.Message
                WriteToLog(retstr, 1)
                MergePdf = "E" & VM & retstr
                Exit Function
            End Try
            WriteToLog("Done SaveReport Function. Returning: " & retstr, 1)
            Return retstr
        End Function
    End Class

End Namespace
