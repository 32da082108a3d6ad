<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferences))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboDefaultExportNoteNotebook = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboDefaultImportNoteNotebook = New System.Windows.Forms.ComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnContactTemplate = New System.Windows.Forms.Button()
        Me.btnCompanyTemplate = New System.Windows.Forms.Button()
        Me.btnGroupTemplate = New System.Windows.Forms.Button()
        Me.btnOppTemplate = New System.Windows.Forms.Button()
        Me.btnActivityTemplate = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtDataFolder = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkDeleteActivityNotes = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtExtensions = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(114, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "When exporting notes:"
        '
        'cboDefaultExportNoteNotebook
        '
        Me.cboDefaultExportNoteNotebook.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultExportNoteNotebook.FormattingEnabled = True
        Me.cboDefaultExportNoteNotebook.Location = New System.Drawing.Point(23, 90)
        Me.cboDefaultExportNoteNotebook.Name = "cboDefaultExportNoteNotebook"
        Me.cboDefaultExportNoteNotebook.Size = New System.Drawing.Size(328, 21)
        Me.cboDefaultExportNoteNotebook.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "When importing notes:"
        '
        'cboDefaultImportNoteNotebook
        '
        Me.cboDefaultImportNoteNotebook.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultImportNoteNotebook.FormattingEnabled = True
        Me.cboDefaultImportNoteNotebook.Location = New System.Drawing.Point(23, 42)
        Me.cboDefaultImportNoteNotebook.Name = "cboDefaultImportNoteNotebook"
        Me.cboDefaultImportNoteNotebook.Size = New System.Drawing.Size(328, 21)
        Me.cboDefaultImportNoteNotebook.TabIndex = 7
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(434, 40)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(434, 11)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnContactTemplate
        '
        Me.btnContactTemplate.Location = New System.Drawing.Point(26, 22)
        Me.btnContactTemplate.Name = "btnContactTemplate"
        Me.btnContactTemplate.Size = New System.Drawing.Size(143, 23)
        Me.btnContactTemplate.TabIndex = 2
        Me.btnContactTemplate.Text = "Contact..."
        Me.btnContactTemplate.UseVisualStyleBackColor = True
        '
        'btnCompanyTemplate
        '
        Me.btnCompanyTemplate.Location = New System.Drawing.Point(26, 51)
        Me.btnCompanyTemplate.Name = "btnCompanyTemplate"
        Me.btnCompanyTemplate.Size = New System.Drawing.Size(143, 23)
        Me.btnCompanyTemplate.TabIndex = 3
        Me.btnCompanyTemplate.Text = "Company..."
        Me.btnCompanyTemplate.UseVisualStyleBackColor = True
        '
        'btnGroupTemplate
        '
        Me.btnGroupTemplate.Location = New System.Drawing.Point(26, 80)
        Me.btnGroupTemplate.Name = "btnGroupTemplate"
        Me.btnGroupTemplate.Size = New System.Drawing.Size(143, 23)
        Me.btnGroupTemplate.TabIndex = 4
        Me.btnGroupTemplate.Text = "Group..."
        Me.btnGroupTemplate.UseVisualStyleBackColor = True
        '
        'btnOppTemplate
        '
        Me.btnOppTemplate.Location = New System.Drawing.Point(208, 22)
        Me.btnOppTemplate.Name = "btnOppTemplate"
        Me.btnOppTemplate.Size = New System.Drawing.Size(143, 23)
        Me.btnOppTemplate.TabIndex = 5
        Me.btnOppTemplate.Text = "Opportunity..."
        Me.btnOppTemplate.UseVisualStyleBackColor = True
        '
        'btnActivityTemplate
        '
        Me.btnActivityTemplate.Location = New System.Drawing.Point(208, 51)
        Me.btnActivityTemplate.Name = "btnActivityTemplate"
        Me.btnActivityTemplate.Size = New System.Drawing.Size(143, 23)
        Me.btnActivityTemplate.TabIndex = 6
        Me.btnActivityTemplate.Text = "Activity..."
        Me.btnActivityTemplate.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnBrowse)
        Me.GroupBox1.Controls.Add(Me.txtDataFolder)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(393, 70)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Data Folder:"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(353, 29)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(27, 20)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Location = New System.Drawing.Point(15, 29)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(336, 20)
        Me.txtDataFolder.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboDefaultExportNoteNotebook)
        Me.GroupBox2.Controls.Add(Me.cboDefaultImportNoteNotebook)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 229)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(393, 124)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Default Notebook:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnActivityTemplate)
        Me.GroupBox3.Controls.Add(Me.btnContactTemplate)
        Me.GroupBox3.Controls.Add(Me.btnCompanyTemplate)
        Me.GroupBox3.Controls.Add(Me.btnGroupTemplate)
        Me.GroupBox3.Controls.Add(Me.btnOppTemplate)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 97)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(393, 117)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Templates:"
        '
        'chkDeleteActivityNotes
        '
        Me.chkDeleteActivityNotes.AutoSize = True
        Me.chkDeleteActivityNotes.Location = New System.Drawing.Point(35, 462)
        Me.chkDeleteActivityNotes.Name = "chkDeleteActivityNotes"
        Me.chkDeleteActivityNotes.Size = New System.Drawing.Size(237, 17)
        Me.chkDeleteActivityNotes.TabIndex = 20
        Me.chkDeleteActivityNotes.Text = "Delete Activity Notes in Evernote after import"
        Me.chkDeleteActivityNotes.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.txtExtensions)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 369)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(393, 87)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "File Attachments:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(300, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "All files attach to the Documents tab, except these extensions:"
        '
        'txtExtensions
        '
        Me.txtExtensions.Location = New System.Drawing.Point(26, 44)
        Me.txtExtensions.Name = "TextBox1"
        Me.txtExtensions.Size = New System.Drawing.Size(297, 20)
        Me.txtExtensions.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Image = CType(resources.GetObject("Label18.Image"), System.Drawing.Image)
        Me.Label18.Location = New System.Drawing.Point(332, 43)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 25)
        Me.Label18.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.Label18, resources.GetString("Label18.ToolTip"))
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(23, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Ex: .docx,.pdf"
        '
        'frmPreferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(525, 491)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.chkDeleteActivityNotes)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultExportNoteNotebook As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultImportNoteNotebook As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnContactTemplate As System.Windows.Forms.Button
    Friend WithEvents btnCompanyTemplate As System.Windows.Forms.Button
    Friend WithEvents btnGroupTemplate As System.Windows.Forms.Button
    Friend WithEvents btnOppTemplate As System.Windows.Forms.Button
    Friend WithEvents btnActivityTemplate As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkDeleteActivityNotes As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtExtensions As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
