' Exposes a COM-visible entry point that takes a delimited request as bytes or text, runs it
' against a biometrics plug-in hosted on the Bio form, and returns a reply string. Callers set the
' message through a constructor, Msg or MsgStr, and can set LogFile and Logging, then call
' Execute. Execute applies the logging settings and passes the decoded message to
' ProcessBioRecord. ProcessBioRecord checks that the plug-in process is running, builds a Bio
' form, splits the request into a command letter and up to two IDs, and dispatches on the command.
' Replies begin with a status letter (C, E or P), joined to any text by VM, and data moves through
' shared variables such as BioForm, BioResult, fileNo and RequestTimedOut.
Imports MinoLor.Tools
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Namespace Interfaces
    <ComVisible(True)>
    Public Class BioInterface
        ''' <summary>
        ''' Raw request bytes. msg_set records that a message was assigned, even if the value was
        ''' Nothing, and it is what Execute checks.
        ''' </summary>
        Dim priv_message() As Byte
        Dim msg_set As Boolean

        ''' <summary>
        ''' The log level and file name held here reach the shared LogLevel and LogFileName only
        ''' when Execute runs; the constructor's default level is 10.
        ''' </summary>
        Dim priv_logging As Int32
        Dim priv_logfile As String
        Dim priv_logfilepath As String

        Private Event Complete(sender As Object, e As System.EventArgs)

        ''' <summary>
        ''' Shared by all instances, and used for both encoding and decoding, so text set through
        ''' MsgStr reads back with the same encoding.
        ''' </summary>
        Shared enc As System.Text.Encoding = System.Text.Encoding.Default

        <ComVisible(True)>
        Public Property Msg As Byte()
            Set
                priv_message = Value
                msg_set = True
            End Set
            Get
                Return priv_message
            End Get
        End Property

        <ComVisible(True)>
        Public Property MsgStr As String
            Set
                ' Goes through Msg so that msg_set is raised as well.
                Msg = enc.GetBytes(Value)
            End Set
            Get
                ' Decodes the stored bytes directly, so a message must be set before this is read.
                Return enc.GetString(priv_message)
            End Get
        End Property

        ''' <summary>
        ''' Sets defaults and prepares the shared log target: the all-users application data folder,
        ''' or Temp if that lookup throws, or LogLevel 0 if both lookups throw.
        ''' </summary>
        Public Sub New()
            msg_set = False
            priv_logging = 10
            priv_logfile = Nothing
            priv_logfilepath = Nothing
            Try
                Interf = "Biometrics"
                If priv_logfilepath = Nothing Then
                    Try
                        priv_logfilepath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
                    Catch ex As Exception
                        Try
                            priv_logfilepath = My.Computer.FileSystem.SpecialDirectories.Temp
                        Catch ex2 As Exception
                            LogLevel = 0
                        End Try
                    End Try
                End If
                LogFilePath = priv_logfilepath
                ' The log file is named, defaulting to MinoLor.Log, and a first entry is written
                ' only when no shared log file name is set yet; a failed write is shown in a
                ' message box.
                If LogFileName = Nothing Then
                    If priv_logfile = Nothing Then
                        LogFileName = "MinoLor.Log"
                    Else
                        LogFileName = priv_logfile
                    End If
                    Try
                        WriteToLog("LogFile created", 10)
                    Catch ex As Exception
                        MsgBox("LogFile error: " & ex.Message)
                    End Try
                End If
            Catch ex As Exception
                ' Any other setup failure is written to the log instead of being thrown to the
                ' caller.
                WriteToLog("LogFile error: " & ex.Message, 10)
            End Try
        End Sub

        ''' <summary>
        ''' Both overloads run the default constructor first, so logging is set up before the
        ''' message is stored.
        ''' </summary>
        Public Sub New(ByRef Msg As Byte())
            Me.New()
            Me.Msg = Msg
        End Sub

        Public Sub New(ByRef Msg As String)
            Me.New()
            Me.MsgStr = Msg
        End Sub

        <ComVisible(True)>
        Public Property Logging As Integer
            Set(value As Integer)
                priv_logging = value
            End Set
            Get
                Return priv_logging
            End Get
        End Property
        <ComVisible(True)>
        Public Property LogFile As String
            Set(value As String)
                priv_logfile = value
            End Set
            Get
                Return priv_logfile
            End Get
        End Property

        ''' <summary>
        ''' Copies LogFile and Logging into the shared log settings, so set them before calling.
        ''' LogFileName takes priv_logfile, which is Nothing unless LogFile was assigned. With no
        ''' message the reply is an E error. Otherwise the bytes go to ProcessBioRecord as a string,
        ''' and the reply is logged before it is returned.
        ''' </summary>
        <ComVisible(True)>
        Public Function Execute() As String
            LogFileName = priv_logfile
            LogLevel = priv_logging
            Dim ret As String = "C"
            If msg_set Then
                ret = ProcessBioRecord(ByteArrayToString(priv_message))
            Else
                ret = "E" & VM & "ERROR: No Message Received"
                WriteToLog("ERROR: No Message Received", 1)
            End If
            WriteToLog("Sending - " & ret & " - back", 10)
            Return ret
        End Function

        ''' <summary>
        ''' Expects the request to contain ETX, and accepts ';' in place of FM as the field
        ''' separator. Returns P when the plug-in process is absent, E for exceptions, C for command
        ''' outcomes, and Nothing when there is no ETX or no case matches the command letter.
        ''' </summary>
        Private Function ProcessBioRecord(ByRef buffer As String) As String
            ProcessBioRecord = Nothing
            If Len(buffer) < 1 Then
                Return "E" & VM & "ERROR: No Message Received"
            End If
            Dim XBuf As String, XFil As String
            Dim registered As Boolean = True
            Dim sf As StrFunctions = New StrFunctions
            RequestTimedOut = False
            buffer = sf.Convert(";", FM, buffer)
            ' Without ETX no command is processed and the method falls through to return Nothing.
            If CShort(InStr(buffer, ETX)) <> 0 Then
                Try
                    ' GetProcessesByName returns an empty array when no such process is running,
                    ' so indexing (0) throws and the Catch turns that into the P "Not Found"
                    ' reply.
                    If Process.GetProcessesByName("M2sysPlugin")(0).Id = 0 Then
                        WriteToLog("Not Found", 10)
                        Return "P" & VM & "Not Found"
                    End If
                Catch ex As Exception
                    WriteToLog("Not Found Exception", 10)
                    Return "P" & VM & "Not Found"
                End Try
                Try
                    BioForm = New Bio
                    Try
                        ' A failing IsClientRunning only shows a message box; processing
                        ' continues.
                        BioForm.AxBioPlugInActX1.IsClientRunning()
                    Catch ex As Exception
                        MsgBox("Error = " & ex.Message)
                    End Try
                    Try
                        ' A failing GetNoMatchFoundValue ends the request with an E reply.
                        BioForm.AxBioPlugInActX1.GetNoMatchFoundValue()
                    Catch ex As Exception
                        Return "E" & VM & "Error getting NoMatchFoundValue: " & ex.ToString()
                    End Try
                Catch ex As Exception
                    Return "E" & VM & "Error creating BioForm: " & ex.Message
                End Try
                Try
                    ' Cleared so that a result left from an earlier request is not read as this
                    ' one's.
                    BioResult = Nothing
                    ' Drops the first character and everything from ETX on. With ETX at position
                    ' 10, Mid starts at 2 and takes 8 characters, keeping positions 2 to 9.
                    buffer = Mid(buffer, 2, InStr(buffer, ETX) - 2)
                    ' cmd, fileNo and nfileNo all come from StrFunctions.Remove. buffer and XBuf
                    ' are each passed twice, so the second call of each pair gives a different
                    ' value only through what Remove does to its first argument.
                    XFil = sf.Remove(buffer, FM)
                    cmd = sf.Remove(XFil, VM)
                    XBuf = sf.Remove(buffer, FM)
                    fileNo = sf.Remove(XBuf, VM)
                    nfileNo = sf.Remove(XBuf, VM)
                    registered = True
                    ' With an empty ID, registered stays True: "A" and "E" then skip enrolling, and the
                    ' other commands fail their length check.
                    If fileNo <> "" Then
                        ' CheckDB decides registration and may set RequestTimedOut, which was
                        ' reset above and is read by the C command.
                        registered = BioForm.CheckDB(fileNo)
                    End If
                    BioForm.AxBioPlugInActX1.result = Nothing
                    Select Case cmd
                        Case "H"
                            ' Mixing And with Len works because True is -1. The result is nonzero
                            ' only when the ID is registered and non-empty.
                            If registered And Len(fileNo) Then
                                If Len(nfileNo) Then
                                    ' H renames an existing ID, so it needs both the current ID
                                    ' and the new one.
                                    Return BioForm.DoChange(fileNo, nfileNo)
                                Else
                                    Return "C" & VM & "New ID not supplied"
                                End If
                            Else
                                Return "C" & VM & "ID: " & fileNo & " does NOT exist in Biometrics Database"
                            End If
                        Case "D"
                            If registered And Len(fileNo) Then
                                Return BioForm.DoDelete(fileNo)
                            Else
                                Return "C" & VM & "ID: " & fileNo & " does NOT exist in Biometrics Database"
                            End If
                        Case "U"
                            If registered And Len(fileNo) Then
                                Return BioForm.DoUpdate(fileNo)
                            Else
                                Return "C" & VM & "ID: " & fileNo & " does NOT exist in Biometrics Database"
                            End If
                        Case "C"
                            If registered And Len(fileNo) Then
                                Return "C" & VM & "ID: " & fileNo & " does exist in Biometrics Database"
                            Else
                                If RequestTimedOut Then
                                    Return "C" & VM & "Request Timed Out"
                                Else
                                    Return "C" & VM & "ID: " & fileNo & " does NOT exist in Biometrics Database"
                                End If
                            End If
                        ' A and E enroll only a non-empty ID that is not yet registered. For an
                        ' existing ID, A answers a bare C while E says why.
                        Case "A"
                            If fileNo <> "" And Not registered Then
                                Return BioForm.DoEnroll(fileNo)
                            Else
                                Return "C"
                            End If
                        Case "E"
                            If fileNo <> "" And Not registered Then
                                Return BioForm.DoEnroll(fileNo)
                            Else
                                Return "C" & VM & "ID: " & fileNo & " already exists in Biometrics Database"
                            End If
                        ' Blocks the call while pumping messages with DoEvents until BioResult
                        ' becomes non-Nothing. No match and a bad scan end only the inner loop.
                        ' Looping is never set, so the outer loop starts a new Identify and
                        ' scanning repeats until a match, a -1 cancel or a license error returns.
                        Case "I"
                            WriteToLog("DoId Started", 5)
                            Dim Looping As Boolean = False
                            Dim success As Boolean = False
                            Dim strx As String
                            Do Until Looping
                                BioResult = Nothing
                                BioForm.AxBioPlugInActX1.Identify()
                                Do
                                    Application.DoEvents()
                                    strx = BioResult
                                    If strx <> Nothing Then
                                        Select Case strx
                                            Case BioNM
                                                WriteToLog("No Match Found", 10)
                                            Case CStr(-1)
                                                WriteToLog("Identify failed or cancelled", 10)
                                                Return "C"
                                            Case "BADSCAN"
                                                WriteToLog("Identify Bad Scan", 10)
                                            Case "LICENSE_ERROR"
                                                WriteToLog("License Error", 10)
                                                Return "E" & VM & "BioPlugin License Error"
                                            Case Else
                                                WriteToLog("Identified ID: " & BioResult, 10)
                                                Return "C" & VM & BioResult
                                        End Select
                                    End If
                                Loop Until BioResult <> Nothing
                            Loop
                            If Not success Then
                                Return "C"
                            End If
                            BioResult = Nothing
                            WriteToLog("Identify Complete", 5)
                        ' Same retry loop as I, but it calls IdentifyQuick(0) instead of Identify.
                        Case "V"
                            WriteToLog("DoId Started", 5)
                            Dim Looping As Boolean = False
                            Dim success As Boolean = False
                            Do Until Looping
                                BioResult = Nothing
                                BioForm.AxBioPlugInActX1.IdentifyQuick(0)
                                Do
                                    Application.DoEvents()
                                    If BioResult <> Nothing Then
                                        Select Case BioResult
                                            Case BioNM
                                                WriteToLog("No Match Found", 10)
                                            Case CStr(-1)
                                                WriteToLog("Identify failed or cancelled", 10)
                                                Return "C"
                                            Case "BADSCAN"
                                                WriteToLog("Identify Bad Scan", 10)
                                            Case "LICENSE_ERROR"
                                                WriteToLog("License Error", 10)
                                                Return "E" & VM & "BioPlugin License Error"
                                            Case Else
                                                WriteToLog("Identified ID: " & BioResult, 10)
                                                Return "C" & VM & BioResult
                                        End Select
                                    End If
                                Loop Until BioResult <> Nothing
                            Loop
                            If Not success Then
                                Return "C"
                            End If
                            BioResult = Nothing
                            WriteToLog("Identify Complete", 5)
                    End Select
                Catch ex As Exception
                    ' Any exception while parsing or running a command becomes an E reply that
                    ' carries the full exception text.
                    Return "E" & VM & "ERROR: " & ex.ToString()
                End Try
            End If
            ' Reached when no ETX was found or no case matched the command letter.
            Return Nothing
        End Function

    End Class
End Namespace
