Imports MinoLor.Tools

Public Class StrFunctionsTests
    Private ReadOnly f As New StrFunctions

    <Fact>
    Public Sub DelimitedStringRules()
        ' Field numbers start at 1. A number past the last field gives "".
        Assert.Equal("b", f.Field("a|b|c", "|", 2))
        Assert.Equal("", f.Field("a|b|c", "|", 4))
        Assert.Equal(3, f.Dcount("a,b,c", ","))
        ' An empty string counts as no fields, not as one empty field.
        Assert.Equal(0, f.Dcount("", ","))

        Dim work As String = "a|b|c"
        ' Remove returns the first field and cuts it, with its delimiter, from the ByRef string.
        ' After the last field the string is "".
        Assert.Equal("a", f.Remove(work, "|"))
        Assert.Equal("b|c", work)
        Assert.Equal("b", f.Remove(work, "|"))
        Assert.Equal("c", f.Remove(work, "|"))
        Assert.Equal("", work)

        Assert.Equal("xyc", f.Convert("ab", "xy", "abc"))
        ' A character of the first list with no partner in the second is deleted. Here every "a"
        ' goes, so "abca" becomes "bc".
        Assert.Equal("bc", f.Convert("a", "", "abca"))
        Assert.Equal("xbc", f.Convert("ab", "xb", "abc"))

        Assert.Equal("1/1/68", f.Oconv(1, "D2/"))
        Assert.Equal("1/1/1968", f.Oconv(1, "d4/"))
        ' 3725 seconds is 1 hour (3600), 2 minutes (120) and 5 seconds, written without zero
        ' padding.
        Assert.Equal("1:2:5", f.Oconv(3725, "MTS"))
        Assert.Equal("", f.Oconv("", "MT"))

        Dim joined As Byte() = f.JoinStringArray({"ab", "", "c"}, 254, System.Text.Encoding.ASCII)
        ' The empty middle string leaves two 254 bytes next to each other.
        Assert.Equal(New Byte() {97, 98, 254, 254, 99}, joined)
        Dim parts As List(Of Byte()) = f.SplitByteArray(joined, 254)
        Assert.Equal(3, parts.Count)
        Assert.Equal(New Byte() {97, 98}, parts(0))
        Assert.Empty(parts(1))
        Assert.Equal(New Byte() {99}, parts(2))
        parts = f.SplitByteArray({254, 97}, 254)
        ' A leading delimiter gives an empty first part.
        Assert.Empty(parts(0))
        Assert.Equal(New Byte() {97}, parts(1))
    End Sub
End Class
