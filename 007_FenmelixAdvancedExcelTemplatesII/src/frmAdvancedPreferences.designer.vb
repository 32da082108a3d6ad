<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvancedPreferences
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdvancedPreferences))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtTempFolder = New Fenmelix.ACTExpo.Controls.PathTextbox()
        Me.dlgFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rbSound = New System.Windows.Forms.RadioButton()
        Me.rbShowConfirmation = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtIcon = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkIconWithoutText = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDoNotCheckFileFormat = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkNoExcel = New System.Windows.Forms.CheckBox()
        Me.btnBrowseExcelFile = New System.Windows.Forms.Button()
        Me.txtExcelFile = New System.Windows.Forms.TextBox()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkMonitor = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkDoNotDeleteReturnedData = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(295, 48)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(295, 20)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(74, 24)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnBrowse)
        Me.GroupBox2.Controls.Add(Me.txtTempFolder)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(15, 410)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(354, 57)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Folder for temp operations:"
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(310, 22)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(28, 20)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtTempFolder
        '
        Me.txtTempFolder.Location = New System.Drawing.Point(17, 22)
        Me.txtTempFolder.Name = "txtTempFolder"
        Me.txtTempFolder.Size = New System.Drawing.Size(287, 20)
        Me.txtTempFolder.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rbSound)
        Me.GroupBox4.Controls.Add(Me.rbShowConfirmation)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(16, 18)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(262, 68)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Attachment confirmation"
        '
        'rbSound
        '
        Me.rbSound.AutoSize = True
        Me.rbSound.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSound.Location = New System.Drawing.Point(24, 40)
        Me.rbSound.Name = "rbSound"
        Me.rbSound.Size = New System.Drawing.Size(83, 18)
        Me.rbSound.TabIndex = 1
        Me.rbSound.Text = "Play sound"
        Me.rbSound.UseVisualStyleBackColor = True
        '
        'rbShowConfirmation
        '
        Me.rbShowConfirmation.AutoSize = True
        Me.rbShowConfirmation.Checked = True
        Me.rbShowConfirmation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbShowConfirmation.Location = New System.Drawing.Point(24, 21)
        Me.rbShowConfirmation.Name = "rbShowConfirmation"
        Me.rbShowConfirmation.Size = New System.Drawing.Size(163, 18)
        Me.rbShowConfirmation.TabIndex = 0
        Me.rbShowConfirmation.TabStop = True
        Me.rbShowConfirmation.Text = "Show confirmation message"
        Me.rbShowConfirmation.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.txtIcon)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.chkIconWithoutText)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Location = New System.Drawing.Point(16, 92)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(353, 117)
        Me.GroupBox5.TabIndex = 13
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Icons and right-click menu customization:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(20, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(288, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "NOTE: changes will be reflected only once you restart ACT!"
        '
        'txtIcon
        '
        Me.txtIcon.Location = New System.Drawing.Point(19, 38)
        Me.txtIcon.Name = "txtIcon"
        Me.txtIcon.Size = New System.Drawing.Size(318, 20)
        Me.txtIcon.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(247, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Text to appear next to icons or in right-click menus:"
        '
        'chkIconWithoutText
        '
        Me.chkIconWithoutText.AutoSize = True
        Me.chkIconWithoutText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIconWithoutText.Location = New System.Drawing.Point(19, 64)
        Me.chkIconWithoutText.Name = "chkIconWithoutText"
        Me.chkIconWithoutText.Size = New System.Drawing.Size(151, 18)
        Me.chkIconWithoutText.TabIndex = 0
        Me.chkIconWithoutText.Text = "Display icons without text"
        Me.chkIconWithoutText.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDoNotCheckFileFormat)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkNoExcel)
        Me.GroupBox1.Controls.Add(Me.btnBrowseExcelFile)
        Me.GroupBox1.Controls.Add(Me.txtExcelFile)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 215)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(354, 128)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Excel:"
        '
        'chkDoNotCheckFileFormat
        '
        Me.chkDoNotCheckFileFormat.AutoSize = True
        Me.chkDoNotCheckFileFormat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDoNotCheckFileFormat.Location = New System.Drawing.Point(17, 94)
        Me.chkDoNotCheckFileFormat.Name = "chkDoNotCheckFileFormat"
        Me.chkDoNotCheckFileFormat.Size = New System.Drawing.Size(154, 18)
        Me.chkDoNotCheckFileFormat.TabIndex = 4
        Me.chkDoNotCheckFileFormat.Text = "Do Not Check File Format"
        Me.chkDoNotCheckFileFormat.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Use this location of Excel:"
        '
        'chkNoExcel
        '
        Me.chkNoExcel.AutoSize = True
        Me.chkNoExcel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNoExcel.Location = New System.Drawing.Point(17, 71)
        Me.chkNoExcel.Name = "chkNoExcel"
        Me.chkNoExcel.Size = New System.Drawing.Size(245, 18)
        Me.chkNoExcel.TabIndex = 2
        Me.chkNoExcel.Text = "Use Windows Default Program for Excel Files"
        Me.chkNoExcel.UseVisualStyleBackColor = True
        '
        'btnBrowseExcelFile
        '
        Me.btnBrowseExcelFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseExcelFile.Location = New System.Drawing.Point(309, 41)
        Me.btnBrowseExcelFile.Name = "btnBrowseExcelFile"
        Me.btnBrowseExcelFile.Size = New System.Drawing.Size(28, 20)
        Me.btnBrowseExcelFile.TabIndex = 1
        Me.btnBrowseExcelFile.Text = "..."
        Me.btnBrowseExcelFile.UseVisualStyleBackColor = True
        '
        'txtExcelFile
        '
        Me.txtExcelFile.Location = New System.Drawing.Point(17, 41)
        Me.txtExcelFile.Name = "txtExcelFile"
        Me.txtExcelFile.Size = New System.Drawing.Size(287, 20)
        Me.txtExcelFile.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkMonitor)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(16, 349)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(353, 55)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Current Record:"
        '
        'chkMonitor
        '
        Me.chkMonitor.AutoSize = True
        Me.chkMonitor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMonitor.Location = New System.Drawing.Point(16, 23)
        Me.chkMonitor.Name = "chkMonitor"
        Me.chkMonitor.Size = New System.Drawing.Size(89, 18)
        Me.chkMonitor.TabIndex = 3
        Me.chkMonitor.Text = "Use Monitor"
        Me.chkMonitor.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkDoNotDeleteReturnedData)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox6.Location = New System.Drawing.Point(16, 473)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(354, 52)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Returned Data File:"
        '
        'chkDoNotDeleteReturnedData
        '
        Me.chkDoNotDeleteReturnedData.AutoSize = True
        Me.chkDoNotDeleteReturnedData.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDoNotDeleteReturnedData.Location = New System.Drawing.Point(17, 22)
        Me.chkDoNotDeleteReturnedData.Name = "chkDoNotDeleteReturnedData"
        Me.chkDoNotDeleteReturnedData.Size = New System.Drawing.Size(100, 18)
        Me.chkDoNotDeleteReturnedData.TabIndex = 0
        Me.chkDoNotDeleteReturnedData.Text = "Do Not Delete"
        Me.chkDoNotDeleteReturnedData.UseVisualStyleBackColor = True
        '
        'frmAdvancedPreferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 539)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdvancedPreferences"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advanced Preferences"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTempFolder As Fenmelix.ACTExpo.Controls.PathTextbox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents dlgFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSound As System.Windows.Forms.RadioButton
    Friend WithEvents rbShowConfirmation As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtIcon As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkIconWithoutText As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowseExcelFile As System.Windows.Forms.Button
    Friend WithEvents txtExcelFile As System.Windows.Forms.TextBox
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkNoExcel As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkDoNotCheckFileFormat As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMonitor As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDoNotDeleteReturnedData As System.Windows.Forms.CheckBox
End Class
