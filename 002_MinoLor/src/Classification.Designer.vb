<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Classification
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
        Me.cmbClassification = New System.Windows.Forms.ComboBox()
        Me.cmbImageType = New System.Windows.Forms.ComboBox()
        Me.lblImageType = New System.Windows.Forms.Label()
        Me.lblClassification = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblComments = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.bntSubmit = New System.Windows.Forms.Button()
        Me.bntCancel = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbClassification
        '
        Me.cmbClassification.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuBar
        Me.cmbClassification.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbClassification.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbClassification.FormattingEnabled = True
        Me.cmbClassification.Location = New System.Drawing.Point(218, 39)
        Me.cmbClassification.Name = "cmbClassification"
        Me.cmbClassification.Size = New System.Drawing.Size(239, 21)
        Me.cmbClassification.TabIndex = 13
        '
        'cmbImageType
        '
        Me.cmbImageType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbImageType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbImageType.FormattingEnabled = True
        Me.cmbImageType.Location = New System.Drawing.Point(218, 12)
        Me.cmbImageType.Name = "cmbImageType"
        Me.cmbImageType.Size = New System.Drawing.Size(239, 21)
        Me.cmbImageType.TabIndex = 12
        '
        'lblImageType
        '
        Me.lblImageType.AutoSize = True
        Me.lblImageType.Location = New System.Drawing.Point(126, 15)
        Me.lblImageType.Name = "lblImageType"
        Me.lblImageType.Size = New System.Drawing.Size(66, 13)
        Me.lblImageType.TabIndex = 11
        Me.lblImageType.Text = "Image Type:"
        Me.lblImageType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblClassification
        '
        Me.lblClassification.AutoSize = True
        Me.lblClassification.Location = New System.Drawing.Point(126, 42)
        Me.lblClassification.Name = "lblClassification"
        Me.lblClassification.Size = New System.Drawing.Size(34, 13)
        Me.lblClassification.TabIndex = 14
        Me.lblClassification.Text = "Pose:"
        Me.lblClassification.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(11, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(84, 102)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'lblComments
        '
        Me.lblComments.AutoSize = True
        Me.lblComments.Location = New System.Drawing.Point(5, 127)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Size = New System.Drawing.Size(56, 13)
        Me.lblComments.TabIndex = 16
        Me.lblComments.Text = "Comments"
        '
        'txtComments
        '
        Me.txtComments.Location = New System.Drawing.Point(67, 124)
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(390, 20)
        Me.txtComments.TabIndex = 17
        '
        'bntSubmit
        '
        Me.bntSubmit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bntSubmit.Location = New System.Drawing.Point(252, 150)
        Me.bntSubmit.Name = "bntSubmit"
        Me.bntSubmit.Size = New System.Drawing.Size(124, 23)
        Me.bntSubmit.TabIndex = 18
        Me.bntSubmit.Text = "Submit Classification"
        Me.bntSubmit.UseVisualStyleBackColor = True
        '
        'bntCancel
        '
        Me.bntCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bntCancel.Location = New System.Drawing.Point(382, 150)
        Me.bntCancel.Name = "bntCancel"
        Me.bntCancel.Size = New System.Drawing.Size(75, 23)
        Me.bntCancel.TabIndex = 19
        Me.bntCancel.Text = "Cancel"
        Me.bntCancel.UseVisualStyleBackColor = True
        '
        'Classification
        '
        Me.AcceptButton = Me.bntSubmit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bntCancel
        Me.ClientSize = New System.Drawing.Size(485, 187)
        Me.Controls.Add(Me.bntCancel)
        Me.Controls.Add(Me.bntSubmit)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.lblComments)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmbClassification)
        Me.Controls.Add(Me.cmbImageType)
        Me.Controls.Add(Me.lblImageType)
        Me.Controls.Add(Me.lblClassification)
        Me.MinimumSize = New System.Drawing.Size(485, 218)
        Me.Name = "Classification"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Image Classification"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbClassification As System.Windows.Forms.ComboBox
    Friend WithEvents cmbImageType As System.Windows.Forms.ComboBox
    Friend WithEvents lblImageType As System.Windows.Forms.Label
    Friend WithEvents lblClassification As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblComments As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents bntSubmit As System.Windows.Forms.Button
    Friend WithEvents bntCancel As System.Windows.Forms.Button
End Class
