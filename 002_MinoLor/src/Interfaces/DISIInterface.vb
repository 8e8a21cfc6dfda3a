' Exposes a COM-visible entry point that takes a delimited message as bytes or a string and routes
' it either to a WinForms image-management dialog or to the PL4.API host calls. The constructor
' and the Logging and LogFile properties set up shared log state in Global_vars, so callers should
' create the object and set logging before assigning Msg, whose setter already writes to the log.
' Execute is the only public action: it needs Msg or MsgStr set first, and it hands the decoded
' text to ProcessDISIRecord. ProcessDISIRecord replies with a string that starts with C, E or P,
' followed by VM and any detail.
Imports System.Runtime.InteropServices

Namespace Interfaces
<ComVisible(True)> Public Class DISIInterface
#Region "Shared Properties"
    ''' <summary>
    ''' Shared by all instances, and used only by MsgStr; Execute decodes through
    ''' Global_vars.ByteArrayToString instead, so the two conversions are separate paths.
    ''' </summary>
    Private Shared enc As Text.Encoding = Text.Encoding.Default
#Region "Parameters"
    Private priv_message() As Byte
    ''' <summary>
    ''' Raw message store; assigning it is what arms Execute, even when the array assigned is
    ''' Nothing.
    ''' </summary>
    <ComVisible(True)> Property Msg As Byte()

        Get
            Return priv_message
        End Get
        Set(ByVal Value As Byte())
            priv_message = Value
            ' Execute checks this flag, not the array, to decide whether a message arrived.
            msg_set = True
            Global_vars.WriteToLog("Message Set", 10)
        End Set
    End Property
    ''' <summary>
    ''' Reading this before any message is set passes Nothing to Encoding.GetString, which throws
    ''' ArgumentNullException.
    ''' </summary>
    <ComVisible(True)> Property MsgStr As String

        Get
            Return enc.GetString(priv_message)
        End Get
        Set(ByVal Value As String)
            ' Routed through Msg rather than the field so that msg_set and the log entry happen
            ' for string input too.
            Msg = enc.GetBytes(Value)
        End Set
    End Property
#End Region

    Dim msg_set As Boolean = False
    ''' <summary>
    ''' Default level matches the level used by the routine log calls in this class, so they are
    ''' written unless Logging is lowered.
    ''' </summary>
    Dim priv_logging As Integer = 10
    Dim priv_logfile As String = Nothing
    Dim priv_logfilepath As String = Nothing
#End Region
#Region "Constructors"
    'initialize object
    Public Sub New()
        ' Any failure here is only logged, so construction itself never throws from this block.
        Try
            ' Global_vars is shared state, so every new instance overwrites these settings for all
            ' instances in the process.
            Global_vars.Interf = "PictureLink"
            'Check if LogFilePath was set directly before
            If priv_logfilepath = Nothing Then

                'call to determine where logfile exists or should go.
                Try
                    ' Tries the all-users application data folder first, then the temp folder, and
                    ' turns logging off for the run if neither can be read.
                    priv_logfilepath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
                Catch ex As Exception
                    Try
                        priv_logfilepath = My.Computer.FileSystem.SpecialDirectories.Temp
                    Catch ex2 As Exception
                        Global_vars.LogLevel = 0 ' don't log for this run if cant find log path
                    End Try
                End Try

            End If
            'Set Log file path
            Global_vars.LogFilePath = priv_logfilepath
            'set logfile name
            If Global_vars.LogFileName = Nothing Then
                ' Only fills the name when no earlier instance or LogFile assignment has set it;
                ' at construction priv_logfile is still Nothing, so the default name is the one
                ' used here.
                If priv_logfile = Nothing Then
                    Global_vars.LogFileName = "MinoLor.Log"
                Else
                    Global_vars.LogFileName = priv_logfile
                End If
                Global_vars.WriteToLog("LogFile created", 10)
            End If
        Catch ex As Exception
            Global_vars.WriteToLog("LogFile error: " + ex.Message, 10)

        End Try
    End Sub
    ''' <summary>
    ''' Runs the parameterless constructor first so the log path and name exist before the Msg
    ''' setter writes to the log.
    ''' </summary>
    Public Sub New(ByRef Msg As Byte())
        'set the message
        Me.New()
        Me.Msg = Msg

    End Sub
    Public Sub New(ByRef Msg As String)
        'set the message
        Me.New()
        Me.MsgStr = Msg

    End Sub
#End Region
#Region "Logging"


    ''' <summary>
    ''' Sets both this instance's copy and the shared Global_vars level, so the change affects every
    ''' instance.
    ''' </summary>
    <ComVisible(True)> Property Logging As Integer
        Get
            Return priv_logging
        End Get
        Set(ByVal value As Integer)
            ' This entry is written at the old level, before the new value takes effect.
            Global_vars.WriteToLog("Set Logging", 10)
            priv_logging = value
            Global_vars.LogLevel = value
        End Set
    End Property
    ''' <summary>
    ''' Overrides the shared log file name straight away, including any default the constructor
    ''' chose.
    ''' </summary>
    <ComVisible(True)> Property LogFile As String
        Get
            Return priv_logfile
        End Get
        Set(ByVal value As String)
            priv_logfile = value
            Global_vars.LogFileName = value
        End Set
    End Property
#End Region

#Region "Methods"
    'form complete event
    Private Event Complete(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Defaults to "C"; when no message was set, or the processing throws, it returns "E" plus VM
    ''' plus the error text instead.
    ''' </summary>
    <ComVisible(True)> Function [Execute]() As String
        Dim MyReturn As String

        Global_vars.WriteToLog("In Execute", 10)

        MyReturn = "C"
        If msg_set Then
            ' Count here is the LINQ extension over the byte array, so it gives the array length.
            Global_vars.WriteToLog("Array Size: " + CStr(priv_message.Count), 10)
            Try
                Dim myMessage As String = Global_vars.ByteArrayToString(priv_message)
                MyReturn = ProcessDISIRecord(myMessage)
            Catch excep As System.Exception
                'remove extended information in returning to dos
                MyReturn = "E" & Global_vars.VM & "ERROR: " & excep.Message 'this is to stop overflow of return to dos if excpetion dis not come out where expected to handle
                Global_vars.WriteToLog("ERROR: " & excep.Message, 1)

            End Try
        Else
            MyReturn = "E" & Global_vars.VM & "ERROR: No Message Received"
            Global_vars.WriteToLog("ERROR: No Message Received", 1)
        End If

        Return MyReturn
    End Function


    ''' <summary>
    ''' Parses the framed message, then either runs the interactive SDK dialog and returns its
    ''' queued commands or pushes the fields into PL4.API. buffer is ByRef and is rewritten as
    ''' fields are consumed.
    ''' </summary>
    Private Function ProcessDISIRecord(ByRef [buffer] As String) As String
        Global_vars.WriteToLog("buffer: " & [buffer], 10)

        Dim temp, PIPESettings As String
        Dim FuncString As String = Nothing
        Dim ArgString As String = Nothing

        Dim EndOfMsg As Short
        ' InStr is 1-based and gives 0 when ETX is absent; the value is then used as a Boolean, so
        ' any nonzero position counts as found.
        EndOfMsg = CShort(InStr(buffer.ToString, Global_vars.ETX))

        ' The shared image objects are reset before the ETX check, so a message without ETX still
        ' clears them and returns "C".
        Global_vars.II = New ImageInfo
        Global_vars.DI = New DeleteImageObject
        Global_vars.TI = New TransferImageObject
        Global_vars.RI = New RearrangeImageObject

        Global_vars.DI2 = New DeleteImageObject
        Global_vars.TI2 = New TransferImageObject
        Global_vars.RI2 = New RearrangeImageObject

        'deconstruct the message

        Dim ivstr, ret_string As String
        Dim i, j As Short
        Dim pp As New DISIForm
        Dim Messages As String = Nothing
        If EndOfMsg Then
            Dim sf As New Tools.StrFunctions

            ' Drops the first character and everything from ETX on: for a 5-character buffer with
            ' ETX at position 5, Mid(buffer, 2, 3) keeps characters 2 to 4.
            buffer = Mid(buffer, 2, InStr(buffer, CStr(Global_vars.ETX)) - 2)
            PIPESettings = sf.Remove(buffer, Global_vars.FM)

            Global_vars.WriteToLog("Settings: " & [PIPESettings], 10)

            'revision v1.1.0 PAN Integration
            'now check ment type
            temp = sf.Remove([PIPESettings], Global_vars.VM)  ' ment type is 1st field
            ' The type value taken from PIPESettings picks the branch: "SDK" opens the dialog, and
            ' any other value goes to the PictureLink API path.
            Select Case temp
                Case "SDK"

                    Try

                        pp.storageDir = sf.Remove([PIPESettings], Global_vars.VM)
                        ' A non-numeric capture mode makes CInt throw, and the Catch below turns
                        ' that into an "E" reply.
                        pp.captureMode = CInt(sf.Remove(PIPESettings, Global_vars.VM))
                        pp.mugshotORI = sf.Remove(PIPESettings, Global_vars.VM)
                        ' Several mugshot ids may share one VM field, separated by SM.
                        pp.mugshotId = Split(sf.Remove(PIPESettings, Global_vars.VM), Global_vars.SM)

                        'Format of 'buffer' will be fileNumber|nameDesc|bookNumbers
                        Dim array As String() = Split(buffer, Global_vars.FM)
                        ' Split on FM must yield at least three parts. Fewer raises an index
                        ' exception, which the Catch below returns as an "E" reply.
                        pp.fileNumber = Split(array(0), Global_vars.VM)
                        pp.nameDesc = Split(array(1), Global_vars.VM)
                        pp.bookNumber = Split(array(2), Global_vars.VM)

                        pp.delObj = New DeleteImageObject
                        'in management mode if there is only 1 booking number, there is no where to transfer to so don't allow it
                        If pp.bookNumber.Count > 1 Then
                            ' With two booking numbers, such as A VM B, the count is 2, so the
                            ' management tab is removed and the transfer tab stays.
                            pp.MainTab.TabPages.Remove(pp.ManagementTab)
                        Else
                            pp.MainTab.TabPages.Remove(pp.TransferTab)
                        End If

                        ' Must be cleared before Show, or the wait loop below would end at once
                        ' with the previous run's flag.
                        Global_vars.fin = False
                        pp.mainData = Global_vars.II
                        ' Show is modeless, so the loop below pumps window messages until
                        ' something sets Global_vars.fin to True; the call has no timeout and
                        ' blocks the COM caller until then.
                        pp.Show()
                        ' Wait Here
                        While Global_vars.fin = False
                            ' DoEvents keeps the dialog responsive, and the 50 ms sleep keeps the
                            ' loop from spinning the CPU.
                            System.Windows.Forms.Application.DoEvents()
                            System.Threading.Thread.Sleep(50)
                        End While

                        ' Collects reply entries in the order they are added below: deletions
                        ' first, then a booking, transfer or rearrange entry.
                        Dim MessageStack As List(Of String) = New List(Of String)
                        ' The commands are also written as JSON files to c:\temp, made here where it is missing.
                        System.IO.Directory.CreateDirectory("c:/temp")
                        'Capture the Delete Image Object for Left Panel for remaining images
                        Global_vars.DI = pp.delObj
                        ' Deletions from each panel are reported whatever else the user did in the
                        ' dialog.
                        If Global_vars.DI.ImageNames.Count > 0 Then
                            Console.WriteLine("Delete From Left Panel for Booking Number " & Global_vars.DI.BookNum & ":")
                            For Each img As String In Global_vars.DI.ImageNames
                                Console.WriteLine(ControlChars.Tab & img)
                            Next
                            System.IO.File.WriteAllText("c:\temp\DI.json", Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.DI))
                            MessageStack.Add("DISDKDEL" & Global_vars.TM &
                                             Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.DI))
                        End If

                        'Capture the Delete Image Object for Right Panel for remaining images
                        Global_vars.DI2 = pp.delObj2
                        If Global_vars.DI2.ImageNames.Count > 0 Then
                            Console.WriteLine("Delete From Right Panel for Booking Number " & Global_vars.DI2.BookNum & ":")
                            For Each img As String In Global_vars.DI2.ImageNames
                                Console.WriteLine(ControlChars.Tab & img)
                            Next
                            System.IO.File.WriteAllText("c:\temp\DI2.json", Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.DI2))
                            MessageStack.Add("DISDKDEL" & Global_vars.TM &
                                             Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.DI2))
                        End If

                        'Capture the Transfer Object for Left Panel for remaining images
                        Global_vars.TI = pp.transObj
                        'Capture the Transfer Object for Right Panel for remaining images
                        Global_vars.TI2 = pp.transObj2
                        'Capture the Image Info for Main Panel for remaining images and remaining Mugshot
                        Global_vars.II = pp.mainData

                        ' A transfer on either side wins; main-panel images are reported only when
                        ' no transfer exists, and rearranges only when there are neither.
                        If (Global_vars.TI.ImageNames.Count + Global_vars.TI2.ImageNames.Count) > 0 Then
                            If Global_vars.TI.ImageNames.Count > 0 Then
                                ' Without a mugshot id the transfer is sent as a booking save for
                                ' the target plus a deletion of the same file names from the
                                ' source booking.
                                If String.IsNullOrEmpty(Global_vars.TI.thisImageInfo.MugshotId) Then
                                    Dim di As New DeleteImageObject
                                    di.BookNum = Global_vars.TI.FromBookNum
                                    Console.WriteLine("SaveBooking for Booking Number " & Global_vars.TI.ToBookNum & " (" & Global_vars.TI.thisImageInfo.ImageAction & "):")
                                    For Each img As ImageItem In Global_vars.TI.thisImageList
                                        Console.WriteLine(ControlChars.Tab & img.FileName & "(" & img.Action.ToString & ")")
                                        di.ImageNames.Add(img.FileName)
                                    Next
                                    Global_vars.TI.thisImageInfo.Images = Global_vars.TI.thisImageList
                                    System.IO.File.WriteAllText("c:\temp\TI.json", Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.TI.thisImageInfo))
                                    ' The booking entry is queued before its matching delete
                                    ' entry, so the receiver sees the save first.
                                    MessageStack.Add("DISDKBOOK" & Global_vars.TM &
                                                     Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.TI.thisImageInfo))
                                    ' The JSON files in c:\temp keep only the last write to each
                                    ' name; the returned reply still holds every queued entry.
                                    System.IO.File.WriteAllText("c:\temp\DI.json", Newtonsoft.Json.JsonConvert.SerializeObject(di))
                                    MessageStack.Add("DISDKDEL" & Global_vars.TM &
                                                     Newtonsoft.Json.JsonConvert.SerializeObject(di))
                                Else
                                    Console.WriteLine("Transfer From Left Panel for Booking Number " & Global_vars.TI.FromBookNum & " to " & Global_vars.TI.ToBookNum & ":")
                                    For Each img As String In Global_vars.TI.ImageNames
                                        Console.WriteLine(ControlChars.Tab & img)
                                    Next
                                    System.IO.File.WriteAllText("c:\temp\TI.json", Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.TI))
                                    MessageStack.Add("DISDKTRANS" & Global_vars.TM &
                                                     Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.TI))
                                End If
                            End If
                            ' Handles the right panel the same way as the left, and both may add
                            ' entries in one reply.
                            If Global_vars.TI2.ImageNames.Count > 0 Then
                                If String.IsNullOrEmpty(Global_vars.TI2.thisImageInfo.MugshotId) Then
                                    Dim di As New DeleteImageObject
                                    di.BookNum = Global_vars.TI2.FromBookNum
                                    Console.WriteLine("SaveBooking for Booking Number " & Global_vars.TI2.ToBookNum & " (" & Global_vars.TI2.thisImageInfo.ImageAction & "):")
                                    For Each img As ImageItem In Global_vars.TI2.thisImageList
                                        Console.WriteLine(ControlChars.Tab & img.FileName & "(" & img.Action.ToString & ")")
                                        di.ImageNames.Add(img.FileName)
                                    Next
                                    Global_vars.TI2.thisImageInfo.Images = Global_vars.TI2.thisImageList
                                    System.IO.File.WriteAllText("c:\temp\TI2.json", Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.TI2.thisImageInfo))
                                    MessageStack.Add("DISDKBOOK" & Global_vars.TM &
                                                     Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.TI2.thisImageInfo))
                                    System.IO.File.WriteAllText("c:\temp\DI.json", Newtonsoft.Json.JsonConvert.SerializeObject(di))
                                    MessageStack.Add("DISDKDEL" & Global_vars.TM &
                                                     Newtonsoft.Json.JsonConvert.SerializeObject(di))
                                Else
                                    Console.WriteLine("Transfer From Right Panel for Booking Number " & Global_vars.TI2.FromBookNum & " to " & Global_vars.TI2.ToBookNum & ":")
                                    For Each img As String In Global_vars.TI2.ImageNames
                                        Console.WriteLine(ControlChars.Tab & img)
                                    Next
                                    System.IO.File.WriteAllText("c:\temp\TI2.json", Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.TI2))
                                    MessageStack.Add("DISDKTRANS" & Global_vars.TM &
                                                     Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.TI2))
                                End If
                            End If
                        ElseIf Global_vars.II.Images.Count > 0 Then
                            ' Reached only when neither panel has a transfer; sends the whole
                            ' main-panel image info as a single booking entry.
                            Console.WriteLine("Main Panel for Booking Number " & Global_vars.II.BookNum & " (" & Global_vars.II.ImageAction & "):")
                            For Each img As ImageItem In Global_vars.II.Images
                                Console.WriteLine(ControlChars.Tab & img.FileName & "(" & img.Action.ToString & ")")
                            Next
                            System.IO.File.WriteAllText("c:\temp\II.json", Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.II))
                            MessageStack.Add("DISDKBOOK" & Global_vars.TM &
                                             Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.II))
                        Else
                            ' Not Delete or Transfer
                            'Capture the Rearrange Object for Left Panel 
                            Global_vars.RI = pp.reObj
                            ' Each rearrange entry lists the view number chosen for each image.
                            If Global_vars.RI.ImageDetails.Count > 0 Then
                                Console.WriteLine("Rearrange From Left Panel for Booking Number " & Global_vars.RI.BookNum & ":")
                                For Each img As ImageDetailObject In Global_vars.RI.ImageDetails
                                    Console.WriteLine(ControlChars.Tab & "Set View to: " & CStr(img.ViewNumber) & " for image: " & img.ImageName)
                                Next
                                System.IO.File.WriteAllText("c:\temp\RI.json", Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.RI))
                                MessageStack.Add("DISDKRE" & Global_vars.TM &
                                                 Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.RI))
                            End If
                            'Capture the Rearrange Object for Right Panel 
                            Global_vars.RI2 = pp.reObj2
                            If Global_vars.RI2.ImageDetails.Count > 0 Then
                                Console.WriteLine("Rearrange From Right Panel for Booking Number " & Global_vars.RI2.BookNum & ":")
                                For Each img As ImageDetailObject In Global_vars.RI2.ImageDetails
                                    Console.WriteLine(ControlChars.Tab & "Set View to: " & CStr(img.ViewNumber) & " for image: " & img.ImageName)
                                Next
                                System.IO.File.WriteAllText("c:\temp\RI2.json", Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.RI2))
                                MessageStack.Add("DISDKRE" & Global_vars.TM &
                                                 Newtonsoft.Json.JsonConvert.SerializeObject(Global_vars.RI2))
                            End If
                        End If

                        ' Example: one delete and one transfer give DISDKDEL, TM, its JSON, then
                        ' SM, then DISDKTRANS, TM, its JSON; an empty list gives an empty string.
                        Messages = Join(MessageStack.ToArray, Global_vars.SM)

                    Catch ex As Exception
                        Global_vars.WriteToLog("Exception: " & ex.Message, 10)
                        ' MsgBox blocks until the user dismisses it, and only then is the form
                        ' closed and the error returned.
                        MsgBox("Exception: " & ex.Message)
                        pp.Close()
                        Return "E" & Global_vars.VM & ex.Message

                    End Try
                    ' Reached only on success; the Catch above closes the form itself.
                    pp.Close()
                    ' Clears the local and shared references so the next call starts from fresh
                    ' objects.
                    pp = Nothing
                    Global_vars.II = Nothing

                    ' A run with nothing queued still succeeds and returns "C" followed by VM and
                    ' nothing else.
                    Return "C" & Global_vars.VM & Messages
                Case Else
                    'assume the kahootz DLL has allocated memory and anything returned in the MsgStr

                    Dim PL As Object
                    Dim API As PL4.API
                    'process into API and return kahootz response
                    Try
                        ' When no process has that name, the returned array is empty, so indexing
                        ' (0) throws and the Catch gives the "P" reply.
                        If Process.GetProcessesByName("PICTURELINK")(0).Id = 0 Then   'is it running?
                            Global_vars.WriteToLog("Not found", 10)
                            Return "P" & Global_vars.VM & "Not Found" 'if not start it
                        End If

                    Catch ex As Exception
                        Global_vars.WriteToLog("Not found. Exception", 10)

                        Return "P" & Global_vars.VM & "Not Found"
                    End Try
                    ' The API object is created only after the process check passes.
                    API = New PL4.API()
                    Try
                        'refacture message into type and kahootz API values

                        FuncString = sf.Remove(PIPESettings, Global_vars.VM)  'func

                        ' Checks the type value again: CLEAR and CLOSE return right away, and
                        ' every other type falls through to the item upload below.
                        Select Case temp
                            Case "CLEAR"
                                Global_vars.WriteToLog("Clear", 10)
                                ' ArgString is still Nothing at this point, because SINGLE or
                                ' MULTIPLE is chosen only after this Select.
                                API.HostConnect(FuncString, ArgString)
                                API.HostClearItems()
                                API.HostAddItem(1, 1, "")
                                API.HostDisconnect()
                                API = Nothing
                                Return "C"

                            Case "CLOSE"
                                Global_vars.WriteToLog("Close", 10)
                                Try
                                    ' Clears and disconnects without a HostConnect in this call,
                                    ' then sends CLOSE through a late-bound COM object.
                                    API.HostClearItems()
                                    API.HostDisconnect()
                                    PL = CreateObject("PictureLink.clsServer")
                                    PL.applicationcommand = "CLOSE"

                                    Return "C"

                                Catch exit_ex As Exception
                                    ' A failure here returns Nothing rather than an "E" string,
                                    ' and Execute passes that Nothing on to its caller.
                                    Return Nothing
                                End Try
                        End Select


                        ArgString = "SINGLE"
                        ' Two or more FM fields left in buffer, or type "M", selects MULTIPLE; Or
                        ' evaluates both sides.
                        If sf.Dcount(buffer, Global_vars.FM) > 1 Or temp = "M" Then
                            ArgString = "MULTIPLE"
                        End If

                        'establish root connection


                        API.HostConnect(FuncString, ArgString)

                        'flush out any previous unused attachments to the root 
                        'this is important for recycled (self deleting) exe that have remaining
                        '      information in memory, but do not use
                        API.HostClearItems()

                        'Add all elements to the root object
                        i = 0
                        ' Items are numbered by field and value: A VM B FM C becomes (1,1,A),
                        ' (1,2,B), (2,1,C). Both loops end only when the sf.Remove calls have
                        ' emptied buffer and ivstr.
                        While buffer <> ""
                            ' Counters are Short, so more than 32767 fields or values makes CShort
                            ' throw, and the Catch returns an "E" reply.
                            i = CShort(i + 1)
                            ivstr = sf.Remove([buffer], Global_vars.FM)
                            j = 0
                            While ivstr <> ""
                                j = CShort(j + 1)
                                ret_string = sf.Remove(ivstr, Global_vars.VM)
                                ' SM separators inside a value are sent to the API as semicolons.
                                ret_string = sf.Convert(Global_vars.SM, ";", ret_string)
                                API.HostAddItem(i, j, ret_string)
                            End While
                        End While

                    Catch ex As Exception
                        ' Logged at level 10, so the failure is recorded only when logging is at
                        ' that level or above.
                        Global_vars.WriteToLog("E" & Global_vars.VM & "ERROR: " & ex.Message.ToString, 10)

                        Return "E" & Global_vars.VM & "ERROR: " & ex.Message.ToString
                    End Try

            End Select
        End If
        Global_vars.WriteToLog("Response C", 10)
        ' Also reached when ETX is missing, so an unframed message still gets the plain "C" reply.
        Return "C"
    End Function
#End Region

End Class
End Namespace
