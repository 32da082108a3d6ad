<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInterface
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInterface))
        Me.label13 = New System.Windows.Forms.Label()
        Me.btnSyntaxLocation = New System.Windows.Forms.Button()
        Me.txtSyntaxLocation = New System.Windows.Forms.TextBox()
        Me.btnSyntaxDetails = New System.Windows.Forms.Button()
        Me.txtSyntaxDetails = New System.Windows.Forms.TextBox()
        Me.chkDetails = New System.Windows.Forms.CheckBox()
        Me.chkLocation = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbLocationUpdate = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbLocationDoNotUpdate = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbDetailsUpdateAppend = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rbDetailsDoNotUpdate = New System.Windows.Forms.RadioButton()
        Me.rbDetailsUpdateOverwrite = New System.Windows.Forms.RadioButton()
        Me.grpLocation = New System.Windows.Forms.GroupBox()
        Me.txtDataFolder = New System.Windows.Forms.TextBox()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkMyRecord = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnEditNextNumber = New System.Windows.Forms.Button()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.lbFont = New System.Windows.Forms.Label()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.GroupBox2.SuspendLayout
        Me.GroupBox3.SuspendLayout
        Me.grpLocation.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.GroupBox4.SuspendLayout
        Me.SuspendLayout
        '
        'label13
        '
        Me.label13.BackColor = System.Drawing.Color.Transparent
        Me.label13.Image = CType(resources.GetObject("label13.Image"),System.Drawing.Image)
        Me.label13.Location = New System.Drawing.Point(378, 49)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(19, 25)
        Me.label13.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.label13, "The Location field is limited to 128 characters. Data will be truncated if longer" & _ 
                ".")
        '
        'btnSyntaxLocation
        '
        Me.btnSyntaxLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSyntaxLocation.Location = New System.Drawing.Point(352, 51)
        Me.btnSyntaxLocation.Name = "btnSyntaxLocation"
        Me.btnSyntaxLocation.Size = New System.Drawing.Size(25, 20)
        Me.btnSyntaxLocation.TabIndex = 4
        Me.btnSyntaxLocation.Text = "..."
        Me.btnSyntaxLocation.UseVisualStyleBackColor = true
        '
        'txtSyntaxLocation
        '
        Me.txtSyntaxLocation.Location = New System.Drawing.Point(40, 52)
        Me.txtSyntaxLocation.Name = "txtSyntaxLocation"
        Me.txtSyntaxLocation.ReadOnly = true
        Me.txtSyntaxLocation.Size = New System.Drawing.Size(306, 20)
        Me.txtSyntaxLocation.TabIndex = 3
        '
        'btnSyntaxDetails
        '
        Me.btnSyntaxDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSyntaxDetails.Location = New System.Drawing.Point(352, 48)
        Me.btnSyntaxDetails.Name = "btnSyntaxDetails"
        Me.btnSyntaxDetails.Size = New System.Drawing.Size(25, 20)
        Me.btnSyntaxDetails.TabIndex = 7
        Me.btnSyntaxDetails.Text = "..."
        Me.btnSyntaxDetails.UseVisualStyleBackColor = true
        '
        'txtSyntaxDetails
        '
        Me.txtSyntaxDetails.Location = New System.Drawing.Point(40, 49)
        Me.txtSyntaxDetails.Name = "txtSyntaxDetails"
        Me.txtSyntaxDetails.ReadOnly = true
        Me.txtSyntaxDetails.Size = New System.Drawing.Size(306, 20)
        Me.txtSyntaxDetails.TabIndex = 6
        '
        'chkDetails
        '
        Me.chkDetails.AutoSize = true
        Me.chkDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDetails.Location = New System.Drawing.Point(25, 26)
        Me.chkDetails.Name = "chkDetails"
        Me.chkDetails.Size = New System.Drawing.Size(350, 18)
        Me.chkDetails.TabIndex = 5
        Me.chkDetails.Text = "When creating the activity, autofill the Details field using this syntax:"
        Me.chkDetails.UseVisualStyleBackColor = true
        '
        'chkLocation
        '
        Me.chkLocation.AutoSize = true
        Me.chkLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLocation.Location = New System.Drawing.Point(24, 29)
        Me.chkLocation.Name = "chkLocation"
        Me.chkLocation.Size = New System.Drawing.Size(359, 18)
        Me.chkLocation.TabIndex = 2
        Me.chkLocation.Text = "When creating the activity, autofill the Location field using this syntax:"
        Me.chkLocation.UseVisualStyleBackColor = true
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(443, 19)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = true
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(443, 48)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = true
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(349, 28)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 20)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowse, "Click to browse for a file")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbLocationUpdate)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.rbLocationDoNotUpdate)
        Me.GroupBox2.Controls.Add(Me.label13)
        Me.GroupBox2.Controls.Add(Me.txtSyntaxLocation)
        Me.GroupBox2.Controls.Add(Me.btnSyntaxLocation)
        Me.GroupBox2.Controls.Add(Me.chkLocation)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 88)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(415, 166)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Location field:"
        '
        'rbLocationUpdate
        '
        Me.rbLocationUpdate.AutoSize = true
        Me.rbLocationUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLocationUpdate.Location = New System.Drawing.Point(49, 132)
        Me.rbLocationUpdate.Name = "rbLocationUpdate"
        Me.rbLocationUpdate.Size = New System.Drawing.Size(334, 18)
        Me.rbLocationUpdate.TabIndex = 13
        Me.rbLocationUpdate.Text = "Update the field (WARNING: overwrites the content of the field!)"
        Me.rbLocationUpdate.UseVisualStyleBackColor = true
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(37, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Upon subsequent opening of the activity window:"
        '
        'rbLocationDoNotUpdate
        '
        Me.rbLocationDoNotUpdate.AutoSize = true
        Me.rbLocationDoNotUpdate.Checked = true
        Me.rbLocationDoNotUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLocationDoNotUpdate.Location = New System.Drawing.Point(49, 109)
        Me.rbLocationDoNotUpdate.Name = "rbLocationDoNotUpdate"
        Me.rbLocationDoNotUpdate.Size = New System.Drawing.Size(139, 18)
        Me.rbLocationDoNotUpdate.TabIndex = 11
        Me.rbLocationDoNotUpdate.TabStop = true
        Me.rbLocationDoNotUpdate.Text = "Do not update the field"
        Me.rbLocationDoNotUpdate.UseVisualStyleBackColor = true
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lbFont)
        Me.GroupBox3.Controls.Add(Me.btnFont)
        Me.GroupBox3.Controls.Add(Me.rbDetailsUpdateAppend)
        Me.GroupBox3.Controls.Add(Me.btnSyntaxDetails)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtSyntaxDetails)
        Me.GroupBox3.Controls.Add(Me.rbDetailsDoNotUpdate)
        Me.GroupBox3.Controls.Add(Me.chkDetails)
        Me.GroupBox3.Controls.Add(Me.rbDetailsUpdateOverwrite)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 260)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(415, 218)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = false
        Me.GroupBox3.Text = "Details field:"
        '
        'rbDetailsUpdateAppend
        '
        Me.rbDetailsUpdateAppend.AutoSize = true
        Me.rbDetailsUpdateAppend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDetailsUpdateAppend.Location = New System.Drawing.Point(49, 158)
        Me.rbDetailsUpdateAppend.Name = "rbDetailsUpdateAppend"
        Me.rbDetailsUpdateAppend.Size = New System.Drawing.Size(219, 18)
        Me.rbDetailsUpdateAppend.TabIndex = 13
        Me.rbDetailsUpdateAppend.Text = "Append data to the field (no overwriting)"
        Me.rbDetailsUpdateAppend.UseVisualStyleBackColor = true
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(37, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Upon subsequent opening of the activity window:"
        '
        'rbDetailsDoNotUpdate
        '
        Me.rbDetailsDoNotUpdate.AutoSize = true
        Me.rbDetailsDoNotUpdate.Checked = true
        Me.rbDetailsDoNotUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDetailsDoNotUpdate.Location = New System.Drawing.Point(49, 112)
        Me.rbDetailsDoNotUpdate.Name = "rbDetailsDoNotUpdate"
        Me.rbDetailsDoNotUpdate.Size = New System.Drawing.Size(139, 18)
        Me.rbDetailsDoNotUpdate.TabIndex = 11
        Me.rbDetailsDoNotUpdate.TabStop = true
        Me.rbDetailsDoNotUpdate.Text = "Do not update the field"
        Me.rbDetailsDoNotUpdate.UseVisualStyleBackColor = true
        '
        'rbDetailsUpdateOverwrite
        '
        Me.rbDetailsUpdateOverwrite.AutoSize = true
        Me.rbDetailsUpdateOverwrite.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDetailsUpdateOverwrite.Location = New System.Drawing.Point(49, 135)
        Me.rbDetailsUpdateOverwrite.Name = "rbDetailsUpdateOverwrite"
        Me.rbDetailsUpdateOverwrite.Size = New System.Drawing.Size(334, 18)
        Me.rbDetailsUpdateOverwrite.TabIndex = 10
        Me.rbDetailsUpdateOverwrite.Text = "Update the field (WARNING: overwrites the content of the field!)"
        Me.rbDetailsUpdateOverwrite.UseVisualStyleBackColor = true
        '
        'grpLocation
        '
        Me.grpLocation.Controls.Add(Me.btnBrowse)
        Me.grpLocation.Controls.Add(Me.txtDataFolder)
        Me.grpLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpLocation.Location = New System.Drawing.Point(19, 11)
        Me.grpLocation.Name = "grpLocation"
        Me.grpLocation.Size = New System.Drawing.Size(412, 71)
        Me.grpLocation.TabIndex = 11
        Me.grpLocation.TabStop = false
        Me.grpLocation.Text = "Data Folder:"
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Location = New System.Drawing.Point(37, 29)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(306, 20)
        Me.txtDataFolder.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkMyRecord)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 560)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(414, 53)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Other options:"
        '
        'chkMyRecord
        '
        Me.chkMyRecord.AutoSize = true
        Me.chkMyRecord.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMyRecord.Location = New System.Drawing.Point(35, 23)
        Me.chkMyRecord.Name = "chkMyRecord"
        Me.chkMyRecord.Size = New System.Drawing.Size(235, 18)
        Me.chkMyRecord.TabIndex = 6
        Me.chkMyRecord.Text = "Do not run when scheduling for MyRecord."
        Me.chkMyRecord.UseVisualStyleBackColor = true
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnEditNextNumber)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 497)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(415, 57)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = false
        Me.GroupBox4.Text = "AutoNumber:"
        '
        'btnEditNextNumber
        '
        Me.btnEditNextNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditNextNumber.Location = New System.Drawing.Point(49, 23)
        Me.btnEditNextNumber.Name = "btnEditNextNumber"
        Me.btnEditNextNumber.Size = New System.Drawing.Size(97, 23)
        Me.btnEditNextNumber.TabIndex = 0
        Me.btnEditNextNumber.Text = "Edit..."
        Me.btnEditNextNumber.UseVisualStyleBackColor = true
        '
        'btnFont
        '
        Me.btnFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFont.Location = New System.Drawing.Point(49, 183)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(97, 23)
        Me.btnFont.TabIndex = 14
        Me.btnFont.Text = "Font..."
        Me.btnFont.UseVisualStyleBackColor = true
        '
        'lbFont
        '
        Me.lbFont.AutoSize = true
        Me.lbFont.Location = New System.Drawing.Point(157, 188)
        Me.lbFont.Name = "lbFont"
        Me.lbFont.Size = New System.Drawing.Size(68, 13)
        Me.lbFont.TabIndex = 15
        Me.lbFont.Text = "Verdana, 9pt"
        '
        'frmInterface
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(532, 624)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpLocation)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmInterface"
        Me.ShowIcon = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AutoFill Settings"
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.grpLocation.ResumeLayout(false)
        Me.grpLocation.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkLocation As System.Windows.Forms.CheckBox
    Friend WithEvents btnSyntaxDetails As System.Windows.Forms.Button
    Friend WithEvents txtSyntaxDetails As System.Windows.Forms.TextBox
    Friend WithEvents chkDetails As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnSyntaxLocation As System.Windows.Forms.Button
    Friend WithEvents txtSyntaxLocation As System.Windows.Forms.TextBox
    Private WithEvents label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbLocationUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbLocationDoNotUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbDetailsDoNotUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents rbDetailsUpdateOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents rbDetailsUpdateAppend As System.Windows.Forms.RadioButton
    Friend WithEvents grpLocation As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMyRecord As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnEditNextNumber As System.Windows.Forms.Button
    Friend WithEvents lbFont As System.Windows.Forms.Label
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
End Class
