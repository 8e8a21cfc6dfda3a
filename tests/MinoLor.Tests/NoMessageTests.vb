Imports MinoLor.Interfaces

Public Class NoMessageTests
    <Fact>
    Public Sub EveryInterfaceRepliesErrorWithoutAMessage()
        ' Each interface run without a Msg must give the same reply: "E", then char 253, then the
        ' error text.
        Dim expected As String = "E" & ChrW(253) & "ERROR: No Message Received"
        Assert.Equal(expected, New DISIInterface().Execute())
        Assert.Equal(expected, New BioInterface().Execute())
        Assert.Equal(expected, New ViewerInterface().Execute())
    End Sub
End Class
