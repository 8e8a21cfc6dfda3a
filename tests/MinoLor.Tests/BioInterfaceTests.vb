Imports System.IO
Imports MinoLor.Interfaces

Public Class BioInterfaceTests
    ''' <summary>
    ''' FM separates the command from the ID in each request. VM separates the status letter from
    ''' the reply text, and the old ID from the new one for H.
    ''' </summary>
    Private Const FM As Char = ChrW(254), VM As Char = ChrW(253)

    Private Shared Function Execute(command As String, id As String, Optional fingers As String() = Nothing) As String
        ' Each line is one finger for the scanner file, and each scan takes one. An empty array
        ' leaves nothing to scan, which the plugin treats as a cancel; Nothing keeps the queue
        ' unchanged.
        If fingers IsNot Nothing Then File.WriteAllLines(Environment.GetEnvironmentVariable("BIO_SCANNER"), fingers)
        Return New BioInterface With {.Msg = Message(ChrW(2) & command & FM & id & ChrW(3))}.Execute()
    End Function

    <Fact>
    Public Sub CommandsRunThroughThePlugin()
        Dim dir As String = WorkFolder()
        Environment.SetEnvironmentVariable("BIO_PRINT_DB", Path.Combine(dir, "prints.txt"))
        Environment.SetEnvironmentVariable("BIO_SCANNER", Path.Combine(dir, "scanner.txt"))
        ' The plugin counts its client as running only while a process of this name exists. So the
        ' test waits for it to start here, and waits for it to end before the last check.
        Dim client As Process = StartProgram("M2sysPlugin")
        WaitFor("M2sysPlugin", True)
        Try
            Assert.Equal("C" & VM & "1001 successfully Registered", Execute("A", "1001", {"loop-right-thumb"}))
            Assert.Equal("C" & VM & "ID: 1001 does exist in Biometrics Database", Execute("C", "1001"))
            Assert.Equal("C" & VM & "ID: 1001 already exists in Biometrics Database", Execute("E", "1001"))
            ' Two fingers are queued but only loop-right-thumb is enrolled, and the reply names
            ' its holder, 1001.
            Assert.Equal("C" & VM & "1001", Execute("I", "", {"whorl-left-index", "loop-right-thumb"}))
            Assert.Equal("C", Execute("V", "", {"whorl-left-index"}))
            ' 1001 already holds this print, so enrolling it as 1002 is refused with the holder's
            ' ID.
            Assert.Equal("C" & VM & "These prints already enrolled for ID: 1001", Execute("E", "1002", {"loop-right-thumb"}))
            Assert.Equal("C" & VM & "1001 successfully Updated", Execute("U", "1001", {"arch-right-index"}))
            Assert.Equal("C" & VM & "ID: 1001 successfully changed in Biometrics Database", Execute("H", "1001" & VM & "1003"))
            Assert.Equal("C" & VM & "ID: 1001 does NOT exist in Biometrics Database", Execute("D", "1001"))
            Assert.Equal("C" & VM & "ID: 1003 successfully deleted from Biometrics Database", Execute("D", "1003"))
            ' With 1003 deleted and the cancelled enrolment storing nothing, the print file ends
            ' empty.
            Assert.Equal("C" & VM & "Register failed or cancelled", Execute("A", "1004", {}))
            Assert.Equal("", File.ReadAllText(Path.Combine(dir, "prints.txt")))
        Finally
            client.Kill()
            WaitFor("M2sysPlugin", False)
        End Try
        ' Once the client process is gone, the reply starts with P instead of C.
        Assert.Equal("P" & VM & "Not Found", Execute("C", "1001"))
    End Sub
End Class
