Imports System.IO
Imports MinoLor.Interfaces

Public Class PictureLinkTests
    ''' <summary>
    ''' Separator characters used inside a message. SM splits one value into parts, VM splits a
    ''' field into values, and FM splits fields.
    ''' </summary>
    Private Const FM As Char = ChrW(254), VM As Char = ChrW(253), SM As Char = ChrW(252)

    Private Shared Function Execute(text As String) As String
        ' Wraps the text in chars 2 and 3 and encodes it as Latin-1, so FM, VM and SM each become
        ' a single byte.
        Return New DISIInterface With {.Msg = Message(ChrW(2) & text & ChrW(3))}.Execute()
    End Function

    <Fact>
    Public Sub ItemsGoToTheImagingApplicationThenClearAndClose()
        ' The program learns this file from PICTURELINK_FILE and writes each command it gets into
        ' it. Each assert expects only the latest command's lines, so the file is rewritten each
        ' time.
        Dim received As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("PICTURELINK_FILE", received)
        StartProgram("PICTURELINK")
        WaitFor("PICTURELINK", True)

        ' Fields are numbered by FM and values by VM, and SM parts are joined with ";". For
        ' example, "A" SM "B" in field 1, value 2 becomes the line "1 2 A;B", and the mode reads
        ' MULTIPLE.
        Assert.Equal("C", Execute("PL" & VM & "MUGS" & FM & "F100" & VM & "A" & SM & "B" & FM & "DOE"))
        Assert.Equal({"CONNECT" & vbTab & "MUGS" & vbTab & "MULTIPLE", "1" & vbTab & "1" & vbTab & "F100", "1" & vbTab & "2" & vbTab & "A;B", "2" & vbTab & "1" & vbTab & "DOE"}, File.ReadAllLines(received))

        Assert.Equal("C", Execute("PL" & VM & "MUGS" & FM & "F100"))
        ' One field holding one value gives the SINGLE mode.
        Assert.Equal({"CONNECT" & vbTab & "MUGS" & vbTab & "SINGLE", "1" & vbTab & "1" & vbTab & "F100"}, File.ReadAllLines(received))

        Assert.Equal("C", Execute("CLEAR" & VM & "MUGS"))
        ' CLEAR sends an empty mode and an empty first value.
        Assert.Equal({"CONNECT" & vbTab & "MUGS" & vbTab, "1" & vbTab & "1" & vbTab}, File.ReadAllLines(received))

        Assert.Equal("C", Execute("CLOSE"))
        WaitFor("PICTURELINK", False)
        Assert.Empty(Process.GetProcessesByName("PICTURELINK"))
        ' Once the program has exited, the reply is "P" VM "Not Found" and no longer "C".
        Assert.Equal("P" & VM & "Not Found", Execute("PL" & VM & "MUGS" & FM & "F100"))
    End Sub
End Class
