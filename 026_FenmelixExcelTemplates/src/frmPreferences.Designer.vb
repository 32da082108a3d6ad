<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPreferences
	Inherits System.Windows.Forms.Form
	
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents grpLocation As System.Windows.Forms.GroupBox
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
	Friend WithEvents btnBrowseTemplate As System.Windows.Forms.Button
	Friend WithEvents txtDefaultTemplateFolder As System.Windows.Forms.TextBox
	Friend WithEvents btnBrowseDocument As System.Windows.Forms.Button
	Friend WithEvents txtDefaultDocumentLocation As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents txtNamingConvention As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents txtReplace As System.Windows.Forms.TextBox
	Friend WithEvents btnEditor As System.Windows.Forms.Button
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents rbDocument As System.Windows.Forms.RadioButton
	Friend WithEvents rbHistory As System.Windows.Forms.RadioButton
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPreferences))
		Me.btnOK = New System.Windows.Forms.Button()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.grpLocation = New System.Windows.Forms.GroupBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.btnBrowseDocument = New System.Windows.Forms.Button()
		Me.txtDefaultDocumentLocation = New System.Windows.Forms.TextBox()
		Me.btnBrowseTemplate = New System.Windows.Forms.Button()
		Me.txtDefaultTemplateFolder = New System.Windows.Forms.TextBox()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.btnEditor = New System.Windows.Forms.Button()
		Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.txtReplace = New System.Windows.Forms.TextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.txtNamingConvention = New System.Windows.Forms.TextBox()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.rbDocument = New System.Windows.Forms.RadioButton()
		Me.rbHistory = New System.Windows.Forms.RadioButton()
		Me.grpLocation.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.SuspendLayout()
		'
		'btnOK
		'
		Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnOK.Location = New System.Drawing.Point(396, 24)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(64, 24)
		Me.btnOK.TabIndex = 0
		Me.btnOK.Text = "&OK"
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnCancel.Location = New System.Drawing.Point(396, 52)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(64, 24)
		Me.btnCancel.TabIndex = 1
		Me.btnCancel.Text = "&Cancel"
		'
		'grpLocation
		'
		Me.grpLocation.Controls.Add(Me.Label2)
		Me.grpLocation.Controls.Add(Me.Label1)
		Me.grpLocation.Controls.Add(Me.btnBrowseDocument)
		Me.grpLocation.Controls.Add(Me.txtDefaultDocumentLocation)
		Me.grpLocation.Controls.Add(Me.btnBrowseTemplate)
		Me.grpLocation.Controls.Add(Me.txtDefaultTemplateFolder)
		Me.grpLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.grpLocation.Location = New System.Drawing.Point(14, 11)
		Me.grpLocation.Name = "grpLocation"
		Me.grpLocation.Size = New System.Drawing.Size(371, 138)
		Me.grpLocation.TabIndex = 2
		Me.grpLocation.TabStop = False
		Me.grpLocation.Text = "Default Locations:"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label2.Location = New System.Drawing.Point(9, 83)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(144, 16)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "Default Document Location:"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label1.Location = New System.Drawing.Point(9, 29)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(129, 16)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "Default Template Folder:"
		'
		'btnBrowseDocument
		'
		Me.btnBrowseDocument.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnBrowseDocument.Location = New System.Drawing.Point(325, 99)
		Me.btnBrowseDocument.Name = "btnBrowseDocument"
		Me.btnBrowseDocument.Size = New System.Drawing.Size(32, 20)
		Me.btnBrowseDocument.TabIndex = 3
		Me.btnBrowseDocument.Text = "..."
		Me.ToolTip1.SetToolTip(Me.btnBrowseDocument, "Click to browse for a file")
		'
		'txtDefaultDocumentLocation
		'
		Me.txtDefaultDocumentLocation.Location = New System.Drawing.Point(9, 99)
		Me.txtDefaultDocumentLocation.Name = "txtDefaultDocumentLocation"
		Me.txtDefaultDocumentLocation.Size = New System.Drawing.Size(312, 20)
		Me.txtDefaultDocumentLocation.TabIndex = 2
		Me.txtDefaultDocumentLocation.Text = ""
		'
		'btnBrowseTemplate
		'
		Me.btnBrowseTemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnBrowseTemplate.Location = New System.Drawing.Point(325, 50)
		Me.btnBrowseTemplate.Name = "btnBrowseTemplate"
		Me.btnBrowseTemplate.Size = New System.Drawing.Size(32, 20)
		Me.btnBrowseTemplate.TabIndex = 1
		Me.btnBrowseTemplate.Text = "..."
		Me.ToolTip1.SetToolTip(Me.btnBrowseTemplate, "Click to browse for a file")
		'
		'txtDefaultTemplateFolder
		'
		Me.txtDefaultTemplateFolder.Location = New System.Drawing.Point(9, 50)
		Me.txtDefaultTemplateFolder.Name = "txtDefaultTemplateFolder"
		Me.txtDefaultTemplateFolder.Size = New System.Drawing.Size(312, 20)
		Me.txtDefaultTemplateFolder.TabIndex = 0
		Me.txtDefaultTemplateFolder.Text = ""
		'
		'btnEditor
		'
		Me.btnEditor.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnEditor.Location = New System.Drawing.Point(325, 32)
		Me.btnEditor.Name = "btnEditor"
		Me.btnEditor.Size = New System.Drawing.Size(42, 20)
		Me.btnEditor.TabIndex = 5
		Me.btnEditor.Text = "Edit..."
		Me.ToolTip1.SetToolTip(Me.btnEditor, "Click to browse for a file")
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.btnEditor)
		Me.GroupBox1.Controls.Add(Me.txtReplace)
		Me.GroupBox1.Controls.Add(Me.Label5)
		Me.GroupBox1.Controls.Add(Me.Label4)
		Me.GroupBox1.Controls.Add(Me.Label3)
		Me.GroupBox1.Controls.Add(Me.txtNamingConvention)
		Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox1.Location = New System.Drawing.Point(13, 161)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(371, 168)
		Me.GroupBox1.TabIndex = 3
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Merged documents Naming Convention:"
		'
		'txtReplace
		'
		Me.txtReplace.Location = New System.Drawing.Point(170, 126)
		Me.txtReplace.Name = "txtReplace"
		Me.txtReplace.Size = New System.Drawing.Size(31, 20)
		Me.txtReplace.TabIndex = 4
		Me.txtReplace.Text = ""
		Me.txtReplace.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label5
		'
		Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label5.Location = New System.Drawing.Point(209, 122)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(113, 37)
		Me.Label5.TabIndex = 3
		Me.Label5.Text = "Leave blank to just skip illegal characters"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label4.Location = New System.Drawing.Point(16, 129)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(160, 16)
		Me.Label4.TabIndex = 2
		Me.Label4.Text = "Replace illegal characters with:"
		'
		'Label3
		'
		Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label3.Location = New System.Drawing.Point(16, 67)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(319, 61)
		Me.Label3.TabIndex = 1
		Me.Label3.Text = "Ex: [TemplateName]-[TBL_CONTACT.COMPANYNAME] will add the company name to the tem" & _
		"plate name. Documents are automatically incremented if another document with the" & _
		" same name exists."
		'
		'txtNamingConvention
		'
		Me.txtNamingConvention.Location = New System.Drawing.Point(15, 31)
		Me.txtNamingConvention.Name = "txtNamingConvention"
		Me.txtNamingConvention.Size = New System.Drawing.Size(307, 20)
		Me.txtNamingConvention.TabIndex = 0
		Me.txtNamingConvention.Text = "[TemplateName]"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.rbHistory)
		Me.GroupBox2.Controls.Add(Me.rbDocument)
		Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox2.Location = New System.Drawing.Point(12, 340)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(373, 70)
		Me.GroupBox2.TabIndex = 4
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "When attaching to the current contact, attach to the:"
		'
		'rbDocument
		'
		Me.rbDocument.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbDocument.Location = New System.Drawing.Point(37, 44)
		Me.rbDocument.Name = "rbDocument"
		Me.rbDocument.Size = New System.Drawing.Size(146, 16)
		Me.rbDocument.TabIndex = 0
		Me.rbDocument.Text = "Documents Tab"
		'
		'rbHistory
		'
		Me.rbHistory.Checked = True
		Me.rbHistory.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbHistory.Location = New System.Drawing.Point(37, 21)
		Me.rbHistory.Name = "rbHistory"
		Me.rbHistory.Size = New System.Drawing.Size(104, 17)
		Me.rbHistory.TabIndex = 1
		Me.rbHistory.TabStop = True
		Me.rbHistory.Text = "History tab"
		'
		'frmPreferences
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(475, 424)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.grpLocation)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPreferences"
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Preferences"
		Me.grpLocation.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
End Class
