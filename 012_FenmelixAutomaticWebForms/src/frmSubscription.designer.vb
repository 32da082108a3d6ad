<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSubscription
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
		Me.pnNotRegistered = New System.Windows.Forms.Panel
		Me.btnRegister = New System.Windows.Forms.Button
		Me.Label16 = New System.Windows.Forms.Label
		Me.Label15 = New System.Windows.Forms.Label
		Me.Label14 = New System.Windows.Forms.Label
		Me.txtEmail = New System.Windows.Forms.TextBox
		Me.txtLastName = New System.Windows.Forms.TextBox
		Me.txtFirstName = New System.Windows.Forms.TextBox
		Me.Label13 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.pnChoose = New System.Windows.Forms.Panel
		Me.btnAlreadyRegistered = New System.Windows.Forms.Button
		Me.btnNewUser = New System.Windows.Forms.Button
		Me.pnNotRegistered.SuspendLayout()
		Me.pnChoose.SuspendLayout()
		Me.SuspendLayout()
		'
		'pnNotRegistered
		'
		Me.pnNotRegistered.Controls.Add(Me.btnRegister)
		Me.pnNotRegistered.Controls.Add(Me.Label16)
		Me.pnNotRegistered.Controls.Add(Me.Label15)
		Me.pnNotRegistered.Controls.Add(Me.Label14)
		Me.pnNotRegistered.Controls.Add(Me.txtEmail)
		Me.pnNotRegistered.Controls.Add(Me.txtLastName)
		Me.pnNotRegistered.Controls.Add(Me.txtFirstName)
		Me.pnNotRegistered.Controls.Add(Me.Label13)
		Me.pnNotRegistered.Controls.Add(Me.Label3)
		Me.pnNotRegistered.Location = New System.Drawing.Point(15, 19)
		Me.pnNotRegistered.Name = "pnNotRegistered"
		Me.pnNotRegistered.Size = New System.Drawing.Size(309, 224)
		Me.pnNotRegistered.TabIndex = 17
		'
		'btnRegister
		'
		Me.btnRegister.Location = New System.Drawing.Point(53, 190)
		Me.btnRegister.Name = "btnRegister"
		Me.btnRegister.Size = New System.Drawing.Size(203, 23)
		Me.btnRegister.TabIndex = 8
		Me.btnRegister.Text = "Register Online (FREE)"
		Me.btnRegister.UseVisualStyleBackColor = True
		'
		'Label16
		'
		Me.Label16.AutoSize = True
		Me.Label16.Location = New System.Drawing.Point(23, 135)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(38, 13)
		Me.Label16.TabIndex = 7
		Me.Label16.Text = "E-mail:"
		'
		'Label15
		'
		Me.Label15.AutoSize = True
		Me.Label15.Location = New System.Drawing.Point(154, 94)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(61, 13)
		Me.Label15.TabIndex = 6
		Me.Label15.Text = "Last Name:"
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.Location = New System.Drawing.Point(23, 95)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(60, 13)
		Me.Label14.TabIndex = 5
		Me.Label14.Text = "First Name:"
		'
		'txtEmail
		'
		Me.txtEmail.Location = New System.Drawing.Point(23, 152)
		Me.txtEmail.Name = "txtEmail"
		Me.txtEmail.Size = New System.Drawing.Size(262, 20)
		Me.txtEmail.TabIndex = 4
		'
		'txtLastName
		'
		Me.txtLastName.Location = New System.Drawing.Point(157, 111)
		Me.txtLastName.Name = "txtLastName"
		Me.txtLastName.Size = New System.Drawing.Size(128, 20)
		Me.txtLastName.TabIndex = 3
		'
		'txtFirstName
		'
		Me.txtFirstName.Location = New System.Drawing.Point(23, 112)
		Me.txtFirstName.Name = "txtFirstName"
		Me.txtFirstName.Size = New System.Drawing.Size(128, 20)
		Me.txtFirstName.TabIndex = 2
		'
		'Label13
		'
		Me.Label13.ForeColor = System.Drawing.Color.DarkRed
		Me.Label13.Location = New System.Drawing.Point(20, 40)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(276, 48)
		Me.Label13.TabIndex = 1
		Me.Label13.Text = "Enter the information below (all fields are required) and click Register to enabl" & _
		"e your free subscription plan."
		'
		'Label3
		'
		Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.Color.DarkRed
		Me.Label3.Location = New System.Drawing.Point(20, 10)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(276, 21)
		Me.Label3.TabIndex = 0
		Me.Label3.Text = "FREE SUBSCRIPTION"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'pnChoose
		'
		Me.pnChoose.Controls.Add(Me.btnAlreadyRegistered)
		Me.pnChoose.Controls.Add(Me.btnNewUser)
		Me.pnChoose.Location = New System.Drawing.Point(12, 19)
		Me.pnChoose.Name = "pnChoose"
		Me.pnChoose.Size = New System.Drawing.Size(312, 224)
		Me.pnChoose.TabIndex = 18
		'
		'btnAlreadyRegistered
		'
		Me.btnAlreadyRegistered.Location = New System.Drawing.Point(43, 85)
		Me.btnAlreadyRegistered.Name = "btnAlreadyRegistered"
		Me.btnAlreadyRegistered.Size = New System.Drawing.Size(227, 33)
		Me.btnAlreadyRegistered.TabIndex = 1
		Me.btnAlreadyRegistered.Text = "I am already registered"
		Me.btnAlreadyRegistered.UseVisualStyleBackColor = True
		'
		'btnNewUser
		'
		Me.btnNewUser.Location = New System.Drawing.Point(43, 34)
		Me.btnNewUser.Name = "btnNewUser"
		Me.btnNewUser.Size = New System.Drawing.Size(227, 33)
		Me.btnNewUser.TabIndex = 0
		Me.btnNewUser.Text = "I am a new user"
		Me.btnNewUser.UseVisualStyleBackColor = True
		'
		'frmSubscription
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(343, 262)
		Me.Controls.Add(Me.pnChoose)
		Me.Controls.Add(Me.pnNotRegistered)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSubscription"
		Me.ShowIcon = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Login"
		Me.pnNotRegistered.ResumeLayout(False)
		Me.pnNotRegistered.PerformLayout()
		Me.pnChoose.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents pnNotRegistered As System.Windows.Forms.Panel
	Friend WithEvents btnRegister As System.Windows.Forms.Button
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents txtEmail As System.Windows.Forms.TextBox
	Friend WithEvents txtLastName As System.Windows.Forms.TextBox
	Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents pnChoose As System.Windows.Forms.Panel
	Friend WithEvents btnAlreadyRegistered As System.Windows.Forms.Button
	Friend WithEvents btnNewUser As System.Windows.Forms.Button
End Class
