' Drives the fingerprint ActiveX control AxBioPlugInActX1 on BioForm to enroll, update, identify,
' delete, rename and look up records. Each public method clears the shared BioResult, starts a
' request on the control, and then loops on Application.DoEvents. The control's event handlers
' copy its result into BioResult and blank the control's result, and that ends the wait. Because
' every request reads the one BioResult, requests must run one at a time. Most replies are text
' that starts with "C" or "E" and is joined to a message by VM.
Partial Class Bio
    Public Sub New()
        InitializeComponent()
    End Sub

    'Adds and enrolls new user (Card) in the database
    Public Function DoEnroll(ByRef fileNo As String) As String
        WriteToLog("DoEnroll Started", 5)
        ' Cleared before the request so that a reply left over from an earlier call is not taken
        ' as this call's answer.
        BioResult = Nothing
        WriteToLog("Register Prints for ID: " & fileNo, 10)
        BioForm.AxBioPlugInActX1.RegisterPrint(fileNo)

        ' The loop only ends by returning: "0" means success, -1 means failure or cancel, and any
        ' other value is read as the ID that already holds these prints. For example, a reply of
        ' "12345" yields "C", VM, then "These prints already enrolled for ID: 12345".
        Do
            ' Pumps the message queue so the control's events can be handled and set BioResult;
            ' without it the loop would never see a reply.
            Application.DoEvents()
            Select Case BioResult
                Case = Nothing
                    'Waiting for Result
                Case = "0"
                    WriteToLog("ID: " & fileNo & " successfully Registered", 10)
                    Return "C" & VM & fileNo & " successfully Registered"
                Case = -1
                    WriteToLog("Register failed or cancelled", 10)
                    Return "C" & VM & "Register failed or cancelled"
                Case Else
                    WriteToLog("These prints already enrolled for ID: " & BioResult, 10)
                    Return "C" & VM & "These prints already enrolled for ID: " & BioResult
            End Select
        Loop While BioResult = Nothing

        WriteToLog("DoEnroll Complete", 5)
        Return Nothing
    End Function

    'Updates an Existing User in the database
    Public Function DoUpdate(ByRef fileNo As String) As String
        WriteToLog("DoUpdate Started", 5)
        BioResult = Nothing
        WriteToLog("Update Prints for ID: " & fileNo, 10)
        BioForm.AxBioPlugInActX1.UpdatePrint(fileNo)

        ' Uses the same reply rules as DoEnroll: "0" is success, -1 is failure or cancel, and
        ' anything else names the ID already holding these prints.
        Do
            Application.DoEvents()
            Select Case BioResult
                Case = Nothing
                    'Waiting for Result
                Case = "0"
                    WriteToLog("ID: " & fileNo & " successfully Updated", 10)
                    Return "C" & VM & fileNo & " successfully Updated"
                Case = -1
                    WriteToLog("Update failed or cancelled", 10)
                    Return "C" & VM & "Update failed or cancelled"
                Case Else
                    WriteToLog("These prints already enrolled for ID: " & BioResult, 10)
                    Return "C" & VM & "These prints already enrolled for ID: " & BioResult
            End Select
        Loop While BioResult = Nothing

        WriteToLog("DoUpdate Complete", 5)
        Return Nothing
    End Function

    'Validates that user is in the Biometrics Database
    Public Function DoId(ByRef fileNo As String) As String
        WriteToLog("DoId Started", 5)
        Dim err As Boolean = False
        Dim boolExit As Boolean = False
        ' BioNM holds the control's no-match reply; when it is unset it is requested here, and
        ' BObject_OnConfiguration fills it in later.
        If BioNM = "" Then
            BioForm.AxBioPlugInActX1.GetNoMatchFoundValue()
        End If

        ' No-match and bad-scan replies do not return, so the inner wait ends with BioResult set
        ' and this loop starts a fresh identify; it repeats until a match, a cancel or a license
        ' error.
        While err = False
            BioResult = Nothing
            ' cmd "I" selects the full Identify, and any other command uses IdentifyQuick with
            ' argument 0.
            If cmd = "I" Then
                BioForm.AxBioPlugInActX1.Identify()
            Else
                BioForm.AxBioPlugInActX1.IdentifyQuick(0)
            End If

            Do
                Application.DoEvents()
                Select Case BioResult
                    Case = Nothing
                        'Waiting for Result
                    Case BioNM
                        WriteToLog("No Match Found", 10)
                    Case = -1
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
            Loop While BioResult = Nothing
        End While

        If Not boolExit Then
            Return "C"
        End If

        BioResult = Nothing
        WriteToLog("Identify Complete", 5)
        Return Nothing
    End Function

    'Deletes User from Biometrics Database
    Public Function DoDelete(ByRef fileNo As String) As String
        WriteToLog("DoDelete Started", 5)
        BioResult = Nothing
        BioForm.AxBioPlugInActX1.DeletePrint(fileNo)

        ' Only "0" and -1 are handled; any other reply still ends the wait because BioResult is no
        ' longer empty, and the method then returns Nothing.
        Do
            Application.DoEvents()
            Select Case BioResult
                ' Compared as text: Nothing would equal the number 0 and end the wait before the
                ' control replies.
                Case = "0"
                    WriteToLog("Delete completed successfully", 10)
                    Return "C" & VM & "ID: " & fileNo & " successfully deleted from Biometrics Database"
                Case = -1
                    WriteToLog("Delete failed or cancelled", 10)
                    Return "C" & VM & "Delete failed or cancelled"
            End Select
        Loop While BioResult = Nothing

        BioResult = Nothing
        WriteToLog("Delete Complete", 5)
        Return Nothing
    End Function

    'Changes a user's ID in the Biometrics Database
    Public Function DoChange(ByVal fileno As String, ByVal nfileNo As String) As String
        WriteToLog("DoChange Started", 5)
        BioResult = Nothing
        BioForm.AxBioPlugInActX1.ChangeID(fileno, nfileNo)

        ' Renames fileno to nfileNo, with replies handled as in DoDelete, so an unrecognised reply
        ' returns Nothing.
        Do
            Application.DoEvents()
            Select Case BioResult
                Case = "0"
                    WriteToLog("Change completed successfully", 10)
                    Return "C" & VM & "ID: " & fileno & " successfully changed in Biometrics Database"
                Case = -1
                    WriteToLog("Change failed or cancelled", 10)
                    Return "C" & VM & "Change failed or cancelled"
            End Select
        Loop While BioResult = Nothing

        BioResult = Nothing
        WriteToLog("Change Complete", 5)
        Return Nothing
    End Function

    'Checks if the user is in the Biometrics database
    Public Function CheckDB(ByRef fileNo As String) As Boolean
        WriteToLog("CheckDB Started for " & fileNo, 5)
        Try
            BioForm.AxBioPlugInActX1.IsRegistered(fileNo)
            ' Unlike the other requests, this one gives up after ten seconds and sets
            ' RequestTimedOut, which records that the False came from a timeout.
            Dim tWait As DateTime = Now.AddSeconds(10)

            Do
                Application.DoEvents()
                ' A "DUPLICATE_FOUND" reply means fileNo is registered; any other reply ends the
                ' loop and the function returns its default False.
                If BioResult = "DUPLICATE_FOUND" Then
                    WriteToLog(fileNo & " found in Biometrics Database", 10)
                    Return True
                End If
                If Now > tWait Then
                    RequestTimedOut = True
                    WriteToLog("Request Timed Out", 10)
                    Return False
                End If
            Loop While BioResult = Nothing
        Catch ex As Exception
            MsgBox("Error = " & ex.Message)
            Return False
        Finally
            ' Runs on every exit path, including the timeout and the exception, so the shared
            ' BioResult is empty before the next request.
            BioResult = Nothing
            WriteToLog("CheckDB = " & CheckDB.ToString, 5)
            WriteToLog("CheckDB Complete", 5)
        End Try
    End Function

    Private Sub BioObject_OnChange() Handles AxBioPlugInActX1.OnChange
        ' Copies the reply into the shared BioResult that the waiting loops poll, then clears the
        ' control's result so the same value is not read twice.
        BioResult = BioForm.AxBioPlugInActX1.result
        WriteToLog("OnChange Event.  Result: " & BioResult, 10)
        BioForm.AxBioPlugInActX1.result = Nothing
    End Sub

    Private Sub BObject_OnConfiguration() Handles AxBioPlugInActX1.OnConfiguration
        WriteToLog("OnConfiguration Event.  Result: " & BioForm.AxBioPlugInActX1.result, 10)
        BioNM = BioForm.AxBioPlugInActX1.result
        ' If BioNM stayed empty, DoId checks Case = Nothing before Case BioNM, so a no-match reply
        ' would look like still waiting; the fixed value "000000000" keeps the two apart.
        If BioNM = "" Then
            BioNM = "000000000"
        End If
        WriteToLog("No Match Value set to " & BioNM, 10)
        BioForm.AxBioPlugInActX1.result = Nothing
    End Sub

    Private Sub BioObject_OnDelete() Handles AxBioPlugInActX1.OnDelete
        ' Same hand-off as BioObject_OnChange, for delete replies.
        BioResult = BioForm.AxBioPlugInActX1.result
        WriteToLog("OnDelete Event.  Result: " & BioResult, 10)
        BioForm.AxBioPlugInActX1.result = Nothing
    End Sub

    Private Sub BioObject_OnIdentify() Handles AxBioPlugInActX1.OnIdentify
        ' Same hand-off, for identify replies; DoId decides whether the value is a match, a
        ' no-match, a bad scan or an error.
        BioResult = BioForm.AxBioPlugInActX1.result
        WriteToLog("OnIdentify Event.  Result: " & BioResult, 10)
        BioForm.AxBioPlugInActX1.result = Nothing
    End Sub

    Private Sub BObject_OnRegister() Handles AxBioPlugInActX1.OnRegister
        ' Same hand-off, for register replies read by the waiting loops.
        BioResult = BioForm.AxBioPlugInActX1.result
        WriteToLog("OnRegister Event.  Result: " & BioResult, 10)
        BioForm.AxBioPlugInActX1.result = Nothing
    End Sub

    Private Sub BioObject_OnScannerStatus() Handles AxBioPlugInActX1.OnScannerStatus
        ' Only reports a missing scanner and leaves BioResult untouched, so a pending wait loop
        ' keeps waiting.
        If BioForm.AxBioPlugInActX1.result = "NO_SCANNER_FOUND" Then
            MsgBox("No Scanner was found attached to this Machine", MsgBoxStyle.Critical, "Biometrics Interface")
            WriteToLog("No Scanner was found attached to this Machine", 5)
        End If
    End Sub
End Class
