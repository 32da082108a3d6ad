Partial Class FormBrowseForFolder
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents grpLocation As System.Windows.Forms.GroupBox
	Friend WithEvents txtLocation As System.Windows.Forms.TextBox
	Friend WithEvents btnBrowse As System.Windows.Forms.Button
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormBrowseForFolder))
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.grpLocation = New System.Windows.Forms.GroupBox
		Me.btnBrowse = New System.Windows.Forms.Button
		Me.txtLocation = New System.Windows.Forms.TextBox
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog
		Me.grpLocation.SuspendLayout()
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
		Me.grpLocation.Controls.Add(Me.btnBrowse)
		Me.grpLocation.Controls.Add(Me.txtLocation)
		Me.grpLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.grpLocation.Location = New System.Drawing.Point(16, 16)
		Me.grpLocation.Name = "grpLocation"
		Me.grpLocation.Size = New System.Drawing.Size(371, 64)
		Me.grpLocation.TabIndex = 2
		Me.grpLocation.TabStop = False
		Me.grpLocation.Text = "Select a location:"
		'
		'btnBrowse
		'
		Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnBrowse.Location = New System.Drawing.Point(328, 24)
		Me.btnBrowse.Name = "btnBrowse"
		Me.btnBrowse.Size = New System.Drawing.Size(32, 20)
		Me.btnBrowse.TabIndex = 1
		Me.btnBrowse.Text = "..."
		Me.ToolTip1.SetToolTip(Me.btnBrowse, "Click to browse for a file")
		'
		'txtLocation
		'
		Me.txtLocation.Location = New System.Drawing.Point(8, 24)
		Me.txtLocation.Name = "txtLocation"
		Me.txtLocation.Size = New System.Drawing.Size(312, 20)
		Me.txtLocation.TabIndex = 0
		Me.txtLocation.Text = "TextBox1"
		'
		'FormBrowseForFolder
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(470, 97)
		Me.Controls.Add(Me.grpLocation)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormBrowseForFolder"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Form1"
		Me.grpLocation.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
