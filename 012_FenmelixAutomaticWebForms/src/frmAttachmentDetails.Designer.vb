<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttachmentDetails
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
        Me.components = New System.ComponentModel.Container
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.udMaxNumberOfFiles = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.udMaxFileSize = New System.Windows.Forms.NumericUpDown
        Me.lvwSpecific = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtFloatingNotSpecific = New System.Windows.Forms.TextBox
        Me.lvwNotSpecific = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.txtFloatingSpecific = New System.Windows.Forms.TextBox
        Me.rbSpecific = New System.Windows.Forms.RadioButton
        Me.rbNoSpecific = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnDefaultInstructions = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtInstructions = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnHTML = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.udMaxNumberOfFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udMaxFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(430, 20)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(430, 49)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.udMaxNumberOfFiles)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.udMaxFileSize)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(403, 92)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Limits:"
        '
        'udMaxNumberOfFiles
        '
        Me.udMaxNumberOfFiles.Location = New System.Drawing.Point(157, 27)
        Me.udMaxNumberOfFiles.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udMaxNumberOfFiles.Name = "udMaxNumberOfFiles"
        Me.udMaxNumberOfFiles.Size = New System.Drawing.Size(48, 20)
        Me.udMaxNumberOfFiles.TabIndex = 7
        Me.udMaxNumberOfFiles.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Maximum Number of Files:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(211, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "MB per file"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Maximum File Size: "
        '
        'udMaxFileSize
        '
        Me.udMaxFileSize.Location = New System.Drawing.Point(157, 53)
        Me.udMaxFileSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.udMaxFileSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udMaxFileSize.Name = "udMaxFileSize"
        Me.udMaxFileSize.Size = New System.Drawing.Size(48, 20)
        Me.udMaxFileSize.TabIndex = 3
        Me.udMaxFileSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lvwSpecific
        '
        Me.lvwSpecific.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwSpecific.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader1, Me.ColumnHeader4, Me.ColumnHeader2})
        Me.lvwSpecific.Enabled = False
        Me.lvwSpecific.FullRowSelect = True
        Me.lvwSpecific.GridLines = True
        Me.lvwSpecific.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwSpecific.Location = New System.Drawing.Point(36, 164)
        Me.lvwSpecific.MultiSelect = False
        Me.lvwSpecific.Name = "lvwSpecific"
        Me.lvwSpecific.Size = New System.Drawing.Size(439, 102)
        Me.lvwSpecific.SmallImageList = Me.ImageList1
        Me.lvwSpecific.TabIndex = 3
        Me.lvwSpecific.UseCompatibleStateImageBehavior = False
        Me.lvwSpecific.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = ""
        Me.ColumnHeader3.Width = 43
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "File Description"
        Me.ColumnHeader1.Width = 140
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Button Text"
        Me.ColumnHeader4.Width = 91
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Accepted File Types"
        Me.ColumnHeader2.Width = 134
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(20, 20)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.txtFloatingNotSpecific)
        Me.GroupBox2.Controls.Add(Me.lvwNotSpecific)
        Me.GroupBox2.Controls.Add(Me.txtFloatingSpecific)
        Me.GroupBox2.Controls.Add(Me.rbSpecific)
        Me.GroupBox2.Controls.Add(Me.lvwSpecific)
        Me.GroupBox2.Controls.Add(Me.rbNoSpecific)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 246)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(491, 281)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Attachment Details:"
        '
        'txtFloatingNotSpecific
        '
        Me.txtFloatingNotSpecific.Location = New System.Drawing.Point(239, 19)
        Me.txtFloatingNotSpecific.Name = "txtFloatingNotSpecific"
        Me.txtFloatingNotSpecific.Size = New System.Drawing.Size(100, 20)
        Me.txtFloatingNotSpecific.TabIndex = 8
        Me.txtFloatingNotSpecific.Visible = False
        '
        'lvwNotSpecific
        '
        Me.lvwNotSpecific.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwNotSpecific.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader8, Me.ColumnHeader7})
        Me.lvwNotSpecific.Enabled = False
        Me.lvwNotSpecific.FullRowSelect = True
        Me.lvwNotSpecific.GridLines = True
        Me.lvwNotSpecific.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwNotSpecific.Location = New System.Drawing.Point(35, 53)
        Me.lvwNotSpecific.MultiSelect = False
        Me.lvwNotSpecific.Name = "lvwNotSpecific"
        Me.lvwNotSpecific.Size = New System.Drawing.Size(439, 69)
        Me.lvwNotSpecific.SmallImageList = Me.ImageList1
        Me.lvwNotSpecific.TabIndex = 7
        Me.lvwNotSpecific.UseCompatibleStateImageBehavior = False
        Me.lvwNotSpecific.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = ""
        Me.ColumnHeader5.Width = 43
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "File Description"
        Me.ColumnHeader6.Width = 140
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Button Text"
        Me.ColumnHeader8.Width = 91
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Accepted File Types"
        Me.ColumnHeader7.Width = 134
        '
        'txtFloatingSpecific
        '
        Me.txtFloatingSpecific.Location = New System.Drawing.Point(345, 19)
        Me.txtFloatingSpecific.Name = "txtFloatingSpecific"
        Me.txtFloatingSpecific.Size = New System.Drawing.Size(100, 20)
        Me.txtFloatingSpecific.TabIndex = 6
        Me.txtFloatingSpecific.Visible = False
        '
        'rbSpecific
        '
        Me.rbSpecific.AutoSize = True
        Me.rbSpecific.Location = New System.Drawing.Point(14, 139)
        Me.rbSpecific.Name = "rbSpecific"
        Me.rbSpecific.Size = New System.Drawing.Size(148, 17)
        Me.rbSpecific.TabIndex = 4
        Me.rbSpecific.Text = "Use File-Specific Settings:"
        Me.rbSpecific.UseVisualStyleBackColor = True
        '
        'rbNoSpecific
        '
        Me.rbNoSpecific.AutoSize = True
        Me.rbNoSpecific.Checked = True
        Me.rbNoSpecific.Location = New System.Drawing.Point(15, 30)
        Me.rbNoSpecific.Name = "rbNoSpecific"
        Me.rbNoSpecific.Size = New System.Drawing.Size(185, 17)
        Me.rbNoSpecific.TabIndex = 0
        Me.rbNoSpecific.TabStop = True
        Me.rbNoSpecific.Text = "Do Not Use File-Specific Settings:"
        Me.rbNoSpecific.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnHTML)
        Me.GroupBox3.Controls.Add(Me.btnDefaultInstructions)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.txtInstructions)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 114)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(491, 122)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Instructions (HTML):"
        '
        'btnDefaultInstructions
        '
        Me.btnDefaultInstructions.Location = New System.Drawing.Point(418, 44)
        Me.btnDefaultInstructions.Name = "btnDefaultInstructions"
        Me.btnDefaultInstructions.Size = New System.Drawing.Size(58, 23)
        Me.btnDefaultInstructions.TabIndex = 27
        Me.btnDefaultInstructions.Text = "Default"
        Me.btnDefaultInstructions.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(180, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "To be displayed with the upload tool:"
        '
        'txtInstructions
        '
        Me.txtInstructions.Location = New System.Drawing.Point(16, 44)
        Me.txtInstructions.Multiline = True
        Me.txtInstructions.Name = "txtInstructions"
        Me.txtInstructions.Size = New System.Drawing.Size(396, 65)
        Me.txtInstructions.TabIndex = 25
        '
        'btnHTML
        '
        Me.btnHTML.Location = New System.Drawing.Point(418, 73)
        Me.btnHTML.Name = "Button1"
        Me.btnHTML.Size = New System.Drawing.Size(58, 23)
        Me.btnHTML.TabIndex = 29
        Me.btnHTML.Text = "HTML..."
        Me.btnHTML.UseVisualStyleBackColor = True
        '
        'frmAttachmentDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(515, 539)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(531, 577)
        Me.Name = "frmAttachmentDetails"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Attachment Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.udMaxNumberOfFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udMaxFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents udMaxNumberOfFiles As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents udMaxFileSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lvwSpecific As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSpecific As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoSpecific As System.Windows.Forms.RadioButton
    Friend WithEvents txtFloatingSpecific As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnDefaultInstructions As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtInstructions As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwNotSpecific As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtFloatingNotSpecific As System.Windows.Forms.TextBox
    Friend WithEvents btnHTML As System.Windows.Forms.Button
End Class
