''' <summary>
''' About box opened from RVForm: the title, version and copyright from My.Application.Info.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim info As String = My.Application.Info.Title & vbCrLf &
            "Version " & My.Application.Info.Version.ToString() & vbCrLf &
            My.Application.Info.Copyright
        Text = "About " & My.Application.Info.Title
        ClientSize = New Size(320, 100)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(New Label With {.Text = info, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub
End Class
