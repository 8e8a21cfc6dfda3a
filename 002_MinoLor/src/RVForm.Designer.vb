<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RVForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RVForm))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FirstToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrevToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CurrPageToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.PageRangeToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.NextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LastToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DuplexOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DuplexOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox3 = New System.Windows.Forms.ToolStripTextBox()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripComboBox()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AxMAPISession1 = New AxMSMAPI.AxMAPISession()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.ReportViewer2 = New Microsoft.Reporting.WinForms.ReportViewer()
        Me.ReportViewer1 = New Microsoft.Reporting.WinForms.ReportViewer()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.AxMAPISession1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FirstToolStripMenuItem, Me.PrevToolStripMenuItem, Me.CurrPageToolStripTextBox, Me.PageRangeToolStripTextBox, Me.NextToolStripMenuItem, Me.LastToolStripMenuItem, Me.ToolStripTextBox1, Me.PrintToolStripMenuItem, Me.DuplexOffToolStripMenuItem, Me.DuplexOnToolStripMenuItem, Me.ExportToolStripMenuItem, Me.EmailStripMenuItem, Me.ToolStripTextBox3, Me.ZoomToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.ShowItemToolTips = True
        Me.MenuStrip1.Size = New System.Drawing.Size(714, 27)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FirstToolStripMenuItem
        '
        Me.FirstToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FirstToolStripMenuItem.Image = CType(resources.GetObject("FirstToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FirstToolStripMenuItem.Name = "FirstToolStripMenuItem"
        Me.FirstToolStripMenuItem.Size = New System.Drawing.Size(28, 23)
        Me.FirstToolStripMenuItem.Text = "First"
        Me.FirstToolStripMenuItem.ToolTipText = "First Page"
        '
        'PrevToolStripMenuItem
        '
        Me.PrevToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrevToolStripMenuItem.Image = CType(resources.GetObject("PrevToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrevToolStripMenuItem.Name = "PrevToolStripMenuItem"
        Me.PrevToolStripMenuItem.Size = New System.Drawing.Size(28, 23)
        Me.PrevToolStripMenuItem.Text = "Prev"
        Me.PrevToolStripMenuItem.ToolTipText = "Previous Page"
        '
        'CurrPageToolStripTextBox
        '
        Me.CurrPageToolStripTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CurrPageToolStripTextBox.Name = "CurrPageToolStripTextBox"
        Me.CurrPageToolStripTextBox.Size = New System.Drawing.Size(50, 23)
        Me.CurrPageToolStripTextBox.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PageRangeToolStripTextBox
        '
        Me.PageRangeToolStripTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PageRangeToolStripTextBox.Name = "PageRangeToolStripTextBox"
        Me.PageRangeToolStripTextBox.ReadOnly = True
        Me.PageRangeToolStripTextBox.Size = New System.Drawing.Size(50, 23)
        Me.PageRangeToolStripTextBox.Text = "of"
        Me.PageRangeToolStripTextBox.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NextToolStripMenuItem
        '
        Me.NextToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NextToolStripMenuItem.Image = CType(resources.GetObject("NextToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NextToolStripMenuItem.Name = "NextToolStripMenuItem"
        Me.NextToolStripMenuItem.Size = New System.Drawing.Size(28, 23)
        Me.NextToolStripMenuItem.Text = "Next"
        Me.NextToolStripMenuItem.ToolTipText = "Next Page"
        '
        'LastToolStripMenuItem
        '
        Me.LastToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LastToolStripMenuItem.Image = CType(resources.GetObject("LastToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LastToolStripMenuItem.Name = "LastToolStripMenuItem"
        Me.LastToolStripMenuItem.Size = New System.Drawing.Size(28, 23)
        Me.LastToolStripMenuItem.Text = "Last"
        Me.LastToolStripMenuItem.ToolTipText = "Last Page"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ToolStripTextBox1.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ToolStripTextBox1.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.ReadOnly = True
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(25, 23)
        Me.ToolStripTextBox1.Text = "I"
        Me.ToolStripTextBox1.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(28, 23)
        Me.PrintToolStripMenuItem.Text = "Print"
        Me.PrintToolStripMenuItem.ToolTipText = "Print Report"
        '
        'DuplexOffToolStripMenuItem
        '
        Me.DuplexOffToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DuplexOffToolStripMenuItem.Image = CType(resources.GetObject("DuplexOffToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DuplexOffToolStripMenuItem.Name = "DuplexOffToolStripMenuItem"
        Me.DuplexOffToolStripMenuItem.Size = New System.Drawing.Size(28, 23)
        Me.DuplexOffToolStripMenuItem.Text = "Duplex Toggle"
        Me.DuplexOffToolStripMenuItem.ToolTipText = "Duplex Printing Off"
        '
        'DuplexOnToolStripMenuItem
        '
        Me.DuplexOnToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DuplexOnToolStripMenuItem.Image = CType(resources.GetObject("DuplexOnToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DuplexOnToolStripMenuItem.Name = "DuplexOnToolStripMenuItem"
        Me.DuplexOnToolStripMenuItem.Size = New System.Drawing.Size(28, 23)
        Me.DuplexOnToolStripMenuItem.Text = "DuplexOnToolStripMenuItem"
        Me.DuplexOnToolStripMenuItem.ToolTipText = "Duplex Printing On"
        Me.DuplexOnToolStripMenuItem.Visible = False
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExportToolStripMenuItem.Image = CType(resources.GetObject("ExportToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(28, 23)
        Me.ExportToolStripMenuItem.Text = "Save PDF"
        Me.ExportToolStripMenuItem.ToolTipText = "Save to PDF"
        '
        'EmailStripMenuItem
        '
        Me.EmailStripMenuItem.AutoToolTip = True
        Me.EmailStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EmailStripMenuItem.Image = CType(resources.GetObject("EmailStripMenuItem.Image"), System.Drawing.Image)
        Me.EmailStripMenuItem.Name = "EmailStripMenuItem"
        Me.EmailStripMenuItem.Size = New System.Drawing.Size(28, 23)
        Me.EmailStripMenuItem.Text = "Email"
        '
        'ToolStripTextBox3
        '
        Me.ToolStripTextBox3.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ToolStripTextBox3.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ToolStripTextBox3.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.ToolStripTextBox3.Name = "ToolStripTextBox3"
        Me.ToolStripTextBox3.ReadOnly = True
        Me.ToolStripTextBox3.Size = New System.Drawing.Size(25, 23)
        Me.ToolStripTextBox3.Text = "I"
        Me.ToolStripTextBox3.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.Items.AddRange(New Object() {"Page Width", "Whole Page", "500%", "200%", "150%", "100%", "75%", "50%", "25%"})
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.ZoomToolStripMenuItem.Text = "Whole Page"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.AboutToolStripMenuItem.AutoToolTip = True
        Me.AboutToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AboutToolStripMenuItem.Image = CType(resources.GetObject("AboutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(28, 23)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'AxMAPISession1
        '
        Me.AxMAPISession1.Enabled = True
        Me.AxMAPISession1.Location = New System.Drawing.Point(0, 91)
        Me.AxMAPISession1.Name = "AxMAPISession1"
        Me.AxMAPISession1.OcxState = CType(resources.GetObject("AxMAPISession1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMAPISession1.Size = New System.Drawing.Size(38, 38)
        Me.AxMAPISession1.TabIndex = 2
        '
        'MainPanel
        '
        Me.MainPanel.Controls.Add(Me.ReportViewer2)
        Me.MainPanel.Controls.Add(Me.ReportViewer1)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(0, 27)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(714, 763)
        Me.MainPanel.TabIndex = 3
        '
        'ReportViewer2
        '
        Me.ReportViewer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportViewer2.LocalReport.EnableExternalImages = True
        Me.ReportViewer2.Location = New System.Drawing.Point(0, 0)
        Me.ReportViewer2.Name = "ReportViewer2"
        Me.ReportViewer2.ShowToolBar = False
        Me.ReportViewer2.Size = New System.Drawing.Size(714, 763)
        Me.ReportViewer2.TabIndex = 1
        Me.ReportViewer2.Visible = False
        '
        'ReportViewer1
        '
        Me.ReportViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportViewer1.LocalReport.EnableExternalImages = True
        Me.ReportViewer1.Location = New System.Drawing.Point(0, 0)
        Me.ReportViewer1.Name = "ReportViewer1"
        Me.ReportViewer1.ShowToolBar = False
        Me.ReportViewer1.Size = New System.Drawing.Size(714, 763)
        Me.ReportViewer1.TabIndex = 0
        Me.ReportViewer1.Visible = False
        '
        'RVForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(714, 790)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.AxMAPISession1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "RVForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Viewer"
        Me.TopMost = True
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.AxMAPISession1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EmailStripMenuItem As ToolStripMenuItem
    Friend WithEvents AxMAPISession1 As AxMSMAPI.AxMAPISession
    Friend WithEvents PrevToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NextToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FirstToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LastToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PageRangeToolStripTextBox As ToolStripTextBox
    Friend WithEvents PrintToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As ToolStripComboBox
    Friend WithEvents ExportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents ToolStripTextBox3 As ToolStripTextBox
    Friend WithEvents CurrPageToolStripTextBox As ToolStripTextBox
    Friend WithEvents MainPanel As Panel
    Friend WithEvents DuplexOffToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DuplexOnToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReportViewer1 As Microsoft.Reporting.WinForms.ReportViewer
    Friend WithEvents ReportViewer2 As Microsoft.Reporting.WinForms.ReportViewer
End Class
