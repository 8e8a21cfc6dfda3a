<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Bio
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Bio))
        Me.AxBioPlugInActX1 = New AxBIOPLUGINACTXLib.AxBioPlugInActX()
        CType(Me.AxBioPlugInActX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxBioPlugInActX1
        '
        Me.AxBioPlugInActX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxBioPlugInActX1.Enabled = True
        Me.AxBioPlugInActX1.Location = New System.Drawing.Point(0, 0)
        Me.AxBioPlugInActX1.Name = "AxBioPlugInActX1"
        Me.AxBioPlugInActX1.OcxState = CType(resources.GetObject("AxBioPlugInActX1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxBioPlugInActX1.Size = New System.Drawing.Size(294, 357)
        Me.AxBioPlugInActX1.TabIndex = 0
        '
        'Bio
        '
        Me.ClientSize = New System.Drawing.Size(294, 357)
        Me.Controls.Add(Me.AxBioPlugInActX1)
        Me.Name = "Bio"
        CType(Me.AxBioPlugInActX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AxBioPlugInActX1 As AxBIOPLUGINACTXLib.AxBioPlugInActX
End Class
