<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DISIForm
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
        Me.components = New System.ComponentModel.Container()
        Me.NewSetBnt = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtMFileNumber = New System.Windows.Forms.TextBox()
        Me.ManagementPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.AppendBnt = New System.Windows.Forms.Button()
        Me.SubmitBnt = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtMMugshotId = New System.Windows.Forms.TextBox()
        Me.TxtMBookingNumber = New System.Windows.Forms.TextBox()
        Me.TxtMName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbView = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.CloseBnt = New System.Windows.Forms.Button()
        Me.MainTab = New System.Windows.Forms.TabControl()
        Me.ManagementTab = New System.Windows.Forms.TabPage()
        Me.TransferTab = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.TransferPanelLeft = New System.Windows.Forms.TableLayoutPanel()
        Me.TransferPanelRight = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.bntTransferSubmit = New System.Windows.Forms.Button()
        Me.bntTransferClose = New System.Windows.Forms.Button()
        Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtLMugshotId = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TxtLFileNumber = New System.Windows.Forms.TextBox()
        Me.TxtLName = New System.Windows.Forms.TextBox()
        Me.TxtLBookingNumber = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel12 = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtRMugshotId = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TxtRFileNumber = New System.Windows.Forms.TextBox()
        Me.TxtRName = New System.Windows.Forms.TextBox()
        Me.TxtRBookingNumber = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.SwapBtn = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MoveBackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveForwardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClassificationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.MainTab.SuspendLayout()
        Me.ManagementTab.SuspendLayout()
        Me.TransferTab.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TableLayoutPanel10.SuspendLayout()
        Me.TableLayoutPanel11.SuspendLayout()
        Me.TableLayoutPanel12.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NewSetBnt
        '
        Me.NewSetBnt.Dock = System.Windows.Forms.DockStyle.Right
        Me.NewSetBnt.Location = New System.Drawing.Point(65, 69)
        Me.NewSetBnt.Name = "NewSetBnt"
        Me.NewSetBnt.Size = New System.Drawing.Size(67, 28)
        Me.NewSetBnt.TabIndex = 6
        Me.NewSetBnt.Text = "New Set"
        Me.NewSetBnt.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(153, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "File Number"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMFileNumber
        '
        Me.TxtMFileNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtMFileNumber.Enabled = False
        Me.TxtMFileNumber.Location = New System.Drawing.Point(162, 3)
        Me.TxtMFileNumber.Name = "TxtMFileNumber"
        Me.TxtMFileNumber.Size = New System.Drawing.Size(153, 20)
        Me.TxtMFileNumber.TabIndex = 2
        Me.TxtMFileNumber.TabStop = False
        '
        'ManagementPanel
        '
        Me.ManagementPanel.AllowDrop = True
        Me.ManagementPanel.AutoScroll = True
        Me.ManagementPanel.CausesValidation = False
        Me.ManagementPanel.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.OutsetDouble
        Me.ManagementPanel.ColumnCount = 7
        Me.ManagementPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.ManagementPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.ManagementPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.ManagementPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.ManagementPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.ManagementPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.ManagementPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.ManagementPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ManagementPanel.Location = New System.Drawing.Point(3, 121)
        Me.ManagementPanel.Name = "ManagementPanel"
        Me.ManagementPanel.RowCount = 2
        Me.ManagementPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 197.0!))
        Me.ManagementPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 197.0!))
        Me.ManagementPanel.Size = New System.Drawing.Size(1089, 410)
        Me.ManagementPanel.TabIndex = 7
        '
        'AppendBnt
        '
        Me.AppendBnt.Dock = System.Windows.Forms.DockStyle.Left
        Me.AppendBnt.Location = New System.Drawing.Point(138, 69)
        Me.AppendBnt.Name = "AppendBnt"
        Me.AppendBnt.Size = New System.Drawing.Size(68, 28)
        Me.AppendBnt.TabIndex = 8
        Me.AppendBnt.Text = "Append"
        Me.AppendBnt.UseVisualStyleBackColor = True
        '
        'SubmitBnt
        '
        Me.SubmitBnt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SubmitBnt.Location = New System.Drawing.Point(867, 87)
        Me.SubmitBnt.Name = "SubmitBnt"
        Me.SubmitBnt.Size = New System.Drawing.Size(102, 24)
        Me.SubmitBnt.TabIndex = 9
        Me.SubmitBnt.Text = "Submit"
        Me.SubmitBnt.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ManagementPanel, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel6, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.18182!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 63.63636!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.18182!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1095, 654)
        Me.TableLayoutPanel2.TabIndex = 10
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.InsetDouble
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 74.4382!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.5618!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel5, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 109.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(1089, 112)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 5
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.TxtMMugshotId, 1, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.TxtMBookingNumber, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.TxtMName, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.TxtMFileNumber, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 0, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Label13, 0, 3)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(6, 6)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 5
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(797, 100)
        Me.TableLayoutPanel4.TabIndex = 11
        '
        'TxtMMugshotId
        '
        Me.TxtMMugshotId.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtMMugshotId.Enabled = False
        Me.TxtMMugshotId.Location = New System.Drawing.Point(162, 63)
        Me.TxtMMugshotId.Name = "TxtMMugshotId"
        Me.TxtMMugshotId.Size = New System.Drawing.Size(153, 20)
        Me.TxtMMugshotId.TabIndex = 9
        Me.TxtMMugshotId.TabStop = False
        '
        'TxtMBookingNumber
        '
        Me.TxtMBookingNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtMBookingNumber.Enabled = False
        Me.TxtMBookingNumber.Location = New System.Drawing.Point(162, 43)
        Me.TxtMBookingNumber.Name = "TxtMBookingNumber"
        Me.TxtMBookingNumber.Size = New System.Drawing.Size(153, 20)
        Me.TxtMBookingNumber.TabIndex = 7
        Me.TxtMBookingNumber.TabStop = False
        '
        'TxtMName
        '
        Me.TableLayoutPanel4.SetColumnSpan(Me.TxtMName, 4)
        Me.TxtMName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtMName.Enabled = False
        Me.TxtMName.Location = New System.Drawing.Point(162, 23)
        Me.TxtMName.Name = "TxtMName"
        Me.TxtMName.Size = New System.Drawing.Size(632, 20)
        Me.TxtMName.TabIndex = 6
        Me.TxtMName.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(3, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(153, 20)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Booking Number"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(3, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(153, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Name"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.TableLayoutPanel4.SetColumnSpan(Me.Label3, 5)
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(791, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Label3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.Location = New System.Drawing.Point(3, 60)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(153, 20)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Mugshot Id"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.AppendBnt, 1, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.NewSetBnt, 0, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.Label11, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.cmbView, 1, 1)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(812, 6)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 3
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(271, 100)
        Me.TableLayoutPanel5.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.TableLayoutPanel5.SetColumnSpan(Me.Label11, 2)
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(265, 33)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Capture"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(3, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 33)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "View"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbView
        '
        Me.cmbView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbView.FormattingEnabled = True
        Me.cmbView.Items.AddRange(New Object() {"Front", "Side", "SMT"})
        Me.cmbView.Location = New System.Drawing.Point(138, 36)
        Me.cmbView.Name = "cmbView"
        Me.cmbView.Size = New System.Drawing.Size(130, 21)
        Me.cmbView.TabIndex = 11
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 10
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.CloseBnt, 9, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.SubmitBnt, 8, 3)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 537)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 4
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(1089, 114)
        Me.TableLayoutPanel6.TabIndex = 8
        '
        'CloseBnt
        '
        Me.CloseBnt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CloseBnt.Location = New System.Drawing.Point(975, 87)
        Me.CloseBnt.Name = "CloseBnt"
        Me.CloseBnt.Size = New System.Drawing.Size(111, 24)
        Me.CloseBnt.TabIndex = 10
        Me.CloseBnt.Text = "Close"
        Me.CloseBnt.UseVisualStyleBackColor = True
        '
        'MainTab
        '
        Me.MainTab.Controls.Add(Me.ManagementTab)
        Me.MainTab.Controls.Add(Me.TransferTab)
        Me.MainTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTab.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.MainTab.ItemSize = New System.Drawing.Size(200, 18)
        Me.MainTab.Location = New System.Drawing.Point(0, 0)
        Me.MainTab.MinimumSize = New System.Drawing.Size(1071, 650)
        Me.MainTab.Name = "MainTab"
        Me.MainTab.SelectedIndex = 0
        Me.MainTab.Size = New System.Drawing.Size(1109, 686)
        Me.MainTab.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.MainTab.TabIndex = 11
        '
        'ManagementTab
        '
        Me.ManagementTab.BackColor = System.Drawing.SystemColors.Control
        Me.ManagementTab.Controls.Add(Me.TableLayoutPanel2)
        Me.ManagementTab.Location = New System.Drawing.Point(4, 22)
        Me.ManagementTab.Name = "ManagementTab"
        Me.ManagementTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ManagementTab.Size = New System.Drawing.Size(1101, 660)
        Me.ManagementTab.TabIndex = 0
        Me.ManagementTab.Text = "Image Management"
        '
        'TransferTab
        '
        Me.TransferTab.Controls.Add(Me.TableLayoutPanel7)
        Me.TransferTab.Location = New System.Drawing.Point(4, 22)
        Me.TransferTab.Name = "TransferTab"
        Me.TransferTab.Padding = New System.Windows.Forms.Padding(3)
        Me.TransferTab.Size = New System.Drawing.Size(1101, 660)
        Me.TransferTab.TabIndex = 1
        Me.TransferTab.Text = "Transfer"
        Me.TransferTab.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 3
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.5!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.5!))
        Me.TableLayoutPanel7.Controls.Add(Me.TransferPanelLeft, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.TransferPanelRight, 2, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.TableLayoutPanel10, 2, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.TableLayoutPanel11, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.TableLayoutPanel12, 2, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.SwapBtn, 1, 1)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 3
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(1095, 654)
        Me.TableLayoutPanel7.TabIndex = 0
        '
        'TransferPanelLeft
        '
        Me.TransferPanelLeft.AutoScroll = True
        Me.TransferPanelLeft.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.OutsetDouble
        Me.TransferPanelLeft.ColumnCount = 3
        Me.TransferPanelLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TransferPanelLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TransferPanelLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TransferPanelLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TransferPanelLeft.Location = New System.Drawing.Point(3, 133)
        Me.TransferPanelLeft.Name = "TransferPanelLeft"
        Me.TransferPanelLeft.RowCount = 2
        Me.TransferPanelLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TransferPanelLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TransferPanelLeft.Size = New System.Drawing.Size(514, 451)
        Me.TransferPanelLeft.TabIndex = 0
        '
        'TransferPanelRight
        '
        Me.TransferPanelRight.AutoScroll = True
        Me.TransferPanelRight.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.OutsetDouble
        Me.TransferPanelRight.ColumnCount = 3
        Me.TransferPanelRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TransferPanelRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TransferPanelRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TransferPanelRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TransferPanelRight.Location = New System.Drawing.Point(577, 133)
        Me.TransferPanelRight.Name = "TransferPanelRight"
        Me.TransferPanelRight.RowCount = 2
        Me.TransferPanelRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TransferPanelRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TransferPanelRight.Size = New System.Drawing.Size(515, 451)
        Me.TransferPanelRight.TabIndex = 1
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.ColumnCount = 5
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel10.Controls.Add(Me.bntTransferSubmit, 3, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.bntTransferClose, 4, 1)
        Me.TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel10.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(577, 590)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 2
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(515, 61)
        Me.TableLayoutPanel10.TabIndex = 2
        '
        'bntTransferSubmit
        '
        Me.bntTransferSubmit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bntTransferSubmit.Location = New System.Drawing.Point(312, 33)
        Me.bntTransferSubmit.Name = "bntTransferSubmit"
        Me.bntTransferSubmit.Size = New System.Drawing.Size(97, 25)
        Me.bntTransferSubmit.TabIndex = 10
        Me.bntTransferSubmit.Text = "Submit"
        Me.bntTransferSubmit.UseVisualStyleBackColor = True
        '
        'bntTransferClose
        '
        Me.bntTransferClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bntTransferClose.Location = New System.Drawing.Point(415, 33)
        Me.bntTransferClose.Name = "bntTransferClose"
        Me.bntTransferClose.Size = New System.Drawing.Size(97, 25)
        Me.bntTransferClose.TabIndex = 11
        Me.bntTransferClose.Text = "Close"
        Me.bntTransferClose.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel11
        '
        Me.TableLayoutPanel11.ColumnCount = 4
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel11.Controls.Add(Me.TxtLMugshotId, 1, 3)
        Me.TableLayoutPanel11.Controls.Add(Me.Label14, 0, 3)
        Me.TableLayoutPanel11.Controls.Add(Me.TxtLFileNumber, 1, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.TxtLName, 1, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.TxtLBookingNumber, 1, 2)
        Me.TableLayoutPanel11.Controls.Add(Me.Label7, 0, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.Label8, 0, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.Label6, 0, 2)
        Me.TableLayoutPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel11.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel11.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel11.Name = "TableLayoutPanel11"
        Me.TableLayoutPanel11.RowCount = 5
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel11.Size = New System.Drawing.Size(514, 124)
        Me.TableLayoutPanel11.TabIndex = 3
        '
        'TxtLMugshotId
        '
        Me.TxtLMugshotId.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtLMugshotId.Enabled = False
        Me.TxtLMugshotId.Location = New System.Drawing.Point(131, 75)
        Me.TxtLMugshotId.Name = "TxtLMugshotId"
        Me.TxtLMugshotId.Size = New System.Drawing.Size(122, 20)
        Me.TxtLMugshotId.TabIndex = 15
        Me.TxtLMugshotId.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.Location = New System.Drawing.Point(3, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(122, 24)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "Mugshot Id"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtLFileNumber
        '
        Me.TxtLFileNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtLFileNumber.Enabled = False
        Me.TxtLFileNumber.Location = New System.Drawing.Point(131, 3)
        Me.TxtLFileNumber.Name = "TxtLFileNumber"
        Me.TxtLFileNumber.Size = New System.Drawing.Size(122, 20)
        Me.TxtLFileNumber.TabIndex = 13
        Me.TxtLFileNumber.TabStop = False
        '
        'TxtLName
        '
        Me.TableLayoutPanel11.SetColumnSpan(Me.TxtLName, 3)
        Me.TxtLName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtLName.Enabled = False
        Me.TxtLName.Location = New System.Drawing.Point(131, 27)
        Me.TxtLName.Name = "TxtLName"
        Me.TxtLName.Size = New System.Drawing.Size(380, 20)
        Me.TxtLName.TabIndex = 12
        Me.TxtLName.TabStop = False
        '
        'TxtLBookingNumber
        '
        Me.TxtLBookingNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtLBookingNumber.Enabled = False
        Me.TxtLBookingNumber.Location = New System.Drawing.Point(131, 51)
        Me.TxtLBookingNumber.Name = "TxtLBookingNumber"
        Me.TxtLBookingNumber.Size = New System.Drawing.Size(122, 20)
        Me.TxtLBookingNumber.TabIndex = 11
        Me.TxtLBookingNumber.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(3, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(122, 24)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Name"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(122, 24)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "File Number"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(3, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(122, 24)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Booking Number"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel12
        '
        Me.TableLayoutPanel12.ColumnCount = 4
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel12.Controls.Add(Me.TxtRMugshotId, 1, 3)
        Me.TableLayoutPanel12.Controls.Add(Me.Label15, 0, 3)
        Me.TableLayoutPanel12.Controls.Add(Me.TxtRFileNumber, 1, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.TxtRName, 1, 1)
        Me.TableLayoutPanel12.Controls.Add(Me.TxtRBookingNumber, 1, 2)
        Me.TableLayoutPanel12.Controls.Add(Me.Label9, 0, 1)
        Me.TableLayoutPanel12.Controls.Add(Me.Label10, 0, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.Label12, 0, 2)
        Me.TableLayoutPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel12.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel12.Location = New System.Drawing.Point(577, 3)
        Me.TableLayoutPanel12.Name = "TableLayoutPanel12"
        Me.TableLayoutPanel12.RowCount = 5
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel12.Size = New System.Drawing.Size(515, 124)
        Me.TableLayoutPanel12.TabIndex = 4
        '
        'TxtRMugshotId
        '
        Me.TxtRMugshotId.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtRMugshotId.Enabled = False
        Me.TxtRMugshotId.Location = New System.Drawing.Point(131, 75)
        Me.TxtRMugshotId.Name = "TxtRMugshotId"
        Me.TxtRMugshotId.Size = New System.Drawing.Size(122, 20)
        Me.TxtRMugshotId.TabIndex = 21
        Me.TxtRMugshotId.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Location = New System.Drawing.Point(3, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(122, 24)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Mugshot Id"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtRFileNumber
        '
        Me.TxtRFileNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtRFileNumber.Enabled = False
        Me.TxtRFileNumber.Location = New System.Drawing.Point(131, 3)
        Me.TxtRFileNumber.Name = "TxtRFileNumber"
        Me.TxtRFileNumber.Size = New System.Drawing.Size(122, 20)
        Me.TxtRFileNumber.TabIndex = 19
        Me.TxtRFileNumber.TabStop = False
        '
        'TxtRName
        '
        Me.TableLayoutPanel12.SetColumnSpan(Me.TxtRName, 3)
        Me.TxtRName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtRName.Enabled = False
        Me.TxtRName.Location = New System.Drawing.Point(131, 27)
        Me.TxtRName.Name = "TxtRName"
        Me.TxtRName.Size = New System.Drawing.Size(381, 20)
        Me.TxtRName.TabIndex = 18
        Me.TxtRName.TabStop = False
        '
        'TxtRBookingNumber
        '
        Me.TxtRBookingNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtRBookingNumber.Enabled = False
        Me.TxtRBookingNumber.Location = New System.Drawing.Point(131, 51)
        Me.TxtRBookingNumber.Name = "TxtRBookingNumber"
        Me.TxtRBookingNumber.Size = New System.Drawing.Size(122, 20)
        Me.TxtRBookingNumber.TabIndex = 17
        Me.TxtRBookingNumber.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(3, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(122, 24)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Name"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Location = New System.Drawing.Point(3, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(122, 24)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "File Number"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.Location = New System.Drawing.Point(3, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(122, 24)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Booking Number"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwapBtn
        '
        Me.SwapBtn.Location = New System.Drawing.Point(523, 133)
        Me.SwapBtn.Name = "SwapBtn"
        Me.SwapBtn.Size = New System.Drawing.Size(47, 30)
        Me.SwapBtn.TabIndex = 5
        Me.SwapBtn.Text = "Swap"
        Me.SwapBtn.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveBackToolStripMenuItem, Me.MoveForwardToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ClassificationToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(151, 92)
        '
        'MoveBackToolStripMenuItem
        '
        Me.MoveBackToolStripMenuItem.Enabled = False
        Me.MoveBackToolStripMenuItem.Name = "MoveBackToolStripMenuItem"
        Me.MoveBackToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.MoveBackToolStripMenuItem.Text = "Move Back"
        '
        'MoveForwardToolStripMenuItem
        '
        Me.MoveForwardToolStripMenuItem.Enabled = False
        Me.MoveForwardToolStripMenuItem.Name = "MoveForwardToolStripMenuItem"
        Me.MoveForwardToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.MoveForwardToolStripMenuItem.Text = "Move Forward"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ClassificationToolStripMenuItem
        '
        Me.ClassificationToolStripMenuItem.Name = "ClassificationToolStripMenuItem"
        Me.ClassificationToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.ClassificationToolStripMenuItem.Text = "Classification"
        '
        'DISIForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1109, 686)
        Me.Controls.Add(Me.MainTab)
        Me.IsMdiContainer = True
        Me.MinimumSize = New System.Drawing.Size(1125, 725)
        Me.Name = "DISIForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mugshot Maintenance"
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.MainTab.ResumeLayout(False)
        Me.ManagementTab.ResumeLayout(False)
        Me.TransferTab.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.TableLayoutPanel11.ResumeLayout(False)
        Me.TableLayoutPanel11.PerformLayout()
        Me.TableLayoutPanel12.ResumeLayout(False)
        Me.TableLayoutPanel12.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NewSetBnt As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtMFileNumber As System.Windows.Forms.TextBox
    Friend WithEvents ManagementPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents AppendBnt As System.Windows.Forms.Button
    Friend WithEvents SubmitBnt As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CloseBnt As System.Windows.Forms.Button
    Friend WithEvents MainTab As System.Windows.Forms.TabControl
    Friend WithEvents ManagementTab As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtMBookingNumber As System.Windows.Forms.TextBox
    Friend WithEvents TxtMName As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveBackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveForwardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransferTab As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TransferPanelLeft As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TransferPanelRight As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents bntTransferSubmit As System.Windows.Forms.Button
    Friend WithEvents bntTransferClose As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel11 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel12 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtLFileNumber As System.Windows.Forms.TextBox
    Friend WithEvents TxtLName As System.Windows.Forms.TextBox
    Friend WithEvents TxtLBookingNumber As System.Windows.Forms.TextBox
    Friend WithEvents TxtRFileNumber As System.Windows.Forms.TextBox
    Friend WithEvents TxtRName As System.Windows.Forms.TextBox
    Friend WithEvents TxtRBookingNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents SwapBtn As System.Windows.Forms.Button
    Friend WithEvents TxtMMugshotId As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TxtLMugshotId As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtRMugshotId As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbView As System.Windows.Forms.ComboBox
    Friend WithEvents ClassificationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
