<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStripeSettings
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.label10 = New System.Windows.Forms.Label()
        Me.txtCancelUrl = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSuccessUrl = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSecretKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPublishableKey = New System.Windows.Forms.TextBox()
        Me.btnStripeMultipleProductsLive = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtStripeSingleProductIdLive = New System.Windows.Forms.TextBox()
        Me.rbStripeMultipleProductsLive = New System.Windows.Forms.RadioButton()
        Me.rbStripeSingleProductLive = New System.Windows.Forms.RadioButton()
        Me.chkStripeAskForBilling = New System.Windows.Forms.CheckBox()
        Me.cboStripeEmailField = New System.Windows.Forms.ComboBox()
        Me.chkStripeEmailPrefill = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbTest = New System.Windows.Forms.RadioButton()
        Me.rbLive = New System.Windows.Forms.RadioButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpLive = New System.Windows.Forms.TabPage()
        Me.tpTest = New System.Windows.Forms.TabPage()
        Me.btnStripeMultipleProductsTest = New System.Windows.Forms.Button()
        Me.rbStripeMultipleProductsTest = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.rbStripeSingleProductTest = New System.Windows.Forms.RadioButton()
        Me.txtStripeSingleProductIdTest = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSecretKeyTest = New System.Windows.Forms.TextBox()
        Me.txtPublishableKeyTest = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtButtonText = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpLive.SuspendLayout()
        Me.tpTest.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(437, 17)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(437, 49)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(23, 52)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(59, 13)
        Me.label10.TabIndex = 15
        Me.label10.Text = "Cancel Url:"
        '
        'txtCancelUrl
        '
        Me.txtCancelUrl.Location = New System.Drawing.Point(124, 49)
        Me.txtCancelUrl.Name = "txtCancelUrl"
        Me.txtCancelUrl.Size = New System.Drawing.Size(245, 20)
        Me.txtCancelUrl.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Success Url:"
        '
        'txtSuccessUrl
        '
        Me.txtSuccessUrl.Location = New System.Drawing.Point(124, 19)
        Me.txtSuccessUrl.Name = "txtSuccessUrl"
        Me.txtSuccessUrl.Size = New System.Drawing.Size(245, 20)
        Me.txtSuccessUrl.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Secret Key:"
        '
        'txtSecretKey
        '
        Me.txtSecretKey.Location = New System.Drawing.Point(114, 45)
        Me.txtSecretKey.Name = "txtSecretKey"
        Me.txtSecretKey.Size = New System.Drawing.Size(245, 20)
        Me.txtSecretKey.TabIndex = 10
        Me.txtSecretKey.UseSystemPasswordChar = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Publishable Key:"
        '
        'txtPublishableKey
        '
        Me.txtPublishableKey.Location = New System.Drawing.Point(114, 15)
        Me.txtPublishableKey.Name = "txtPublishableKey"
        Me.txtPublishableKey.Size = New System.Drawing.Size(245, 20)
        Me.txtPublishableKey.TabIndex = 8
        '
        'btnStripeMultipleProductsLive
        '
        Me.btnStripeMultipleProductsLive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStripeMultipleProductsLive.Location = New System.Drawing.Point(115, 123)
        Me.btnStripeMultipleProductsLive.Name = "btnStripeMultipleProductsLive"
        Me.btnStripeMultipleProductsLive.Size = New System.Drawing.Size(27, 23)
        Me.btnStripeMultipleProductsLive.TabIndex = 4
        Me.btnStripeMultipleProductsLive.Text = "..."
        Me.btnStripeMultipleProductsLive.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(112, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Stripe Price Id"
        '
        'txtStripeSingleProductIdLive
        '
        Me.txtStripeSingleProductIdLive.Location = New System.Drawing.Point(115, 89)
        Me.txtStripeSingleProductIdLive.Name = "txtStripeSingleProductIdLive"
        Me.txtStripeSingleProductIdLive.Size = New System.Drawing.Size(245, 20)
        Me.txtStripeSingleProductIdLive.TabIndex = 2
        '
        'rbStripeMultipleProductsLive
        '
        Me.rbStripeMultipleProductsLive.AutoSize = True
        Me.rbStripeMultipleProductsLive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStripeMultipleProductsLive.Location = New System.Drawing.Point(11, 126)
        Me.rbStripeMultipleProductsLive.Name = "rbStripeMultipleProductsLive"
        Me.rbStripeMultipleProductsLive.Size = New System.Drawing.Size(112, 18)
        Me.rbStripeMultipleProductsLive.TabIndex = 1
        Me.rbStripeMultipleProductsLive.Text = "Multiple Products"
        Me.rbStripeMultipleProductsLive.UseVisualStyleBackColor = True
        '
        'rbStripeSingleProductLive
        '
        Me.rbStripeSingleProductLive.AutoSize = True
        Me.rbStripeSingleProductLive.Checked = True
        Me.rbStripeSingleProductLive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStripeSingleProductLive.Location = New System.Drawing.Point(11, 90)
        Me.rbStripeSingleProductLive.Name = "rbStripeSingleProductLive"
        Me.rbStripeSingleProductLive.Size = New System.Drawing.Size(103, 18)
        Me.rbStripeSingleProductLive.TabIndex = 0
        Me.rbStripeSingleProductLive.TabStop = True
        Me.rbStripeSingleProductLive.Text = "Single Product:"
        Me.rbStripeSingleProductLive.UseVisualStyleBackColor = True
        '
        'chkStripeAskForBilling
        '
        Me.chkStripeAskForBilling.AutoSize = True
        Me.chkStripeAskForBilling.Checked = True
        Me.chkStripeAskForBilling.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStripeAskForBilling.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkStripeAskForBilling.Location = New System.Drawing.Point(23, 31)
        Me.chkStripeAskForBilling.Name = "chkStripeAskForBilling"
        Me.chkStripeAskForBilling.Size = New System.Drawing.Size(136, 18)
        Me.chkStripeAskForBilling.TabIndex = 4
        Me.chkStripeAskForBilling.Text = "Ask for Billing Address"
        Me.chkStripeAskForBilling.UseVisualStyleBackColor = True
        '
        'cboStripeEmailField
        '
        Me.cboStripeEmailField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeEmailField.Enabled = False
        Me.cboStripeEmailField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboStripeEmailField.FormattingEnabled = True
        Me.cboStripeEmailField.Location = New System.Drawing.Point(181, 52)
        Me.cboStripeEmailField.Name = "cboStripeEmailField"
        Me.cboStripeEmailField.Size = New System.Drawing.Size(188, 21)
        Me.cboStripeEmailField.TabIndex = 3
        '
        'chkStripeEmailPrefill
        '
        Me.chkStripeEmailPrefill.AutoSize = True
        Me.chkStripeEmailPrefill.Checked = True
        Me.chkStripeEmailPrefill.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStripeEmailPrefill.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkStripeEmailPrefill.Location = New System.Drawing.Point(23, 55)
        Me.chkStripeEmailPrefill.Name = "chkStripeEmailPrefill"
        Me.chkStripeEmailPrefill.Size = New System.Drawing.Size(151, 18)
        Me.chkStripeEmailPrefill.TabIndex = 2
        Me.chkStripeEmailPrefill.Text = "Prefill Email Address with:"
        Me.chkStripeEmailPrefill.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbTest)
        Me.GroupBox2.Controls.Add(Me.rbLive)
        Me.GroupBox2.Controls.Add(Me.TabControl1)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(12, 20)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(397, 254)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Data to be used:"
        '
        'rbTest
        '
        Me.rbTest.AutoSize = True
        Me.rbTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbTest.Location = New System.Drawing.Point(155, 29)
        Me.rbTest.Name = "rbTest"
        Me.rbTest.Size = New System.Drawing.Size(78, 18)
        Me.rbTest.TabIndex = 3
        Me.rbTest.Text = "Test Data"
        Me.rbTest.UseVisualStyleBackColor = True
        '
        'rbLive
        '
        Me.rbLive.AutoSize = True
        Me.rbLive.Checked = True
        Me.rbLive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLive.Location = New System.Drawing.Point(20, 29)
        Me.rbLive.Name = "rbLive"
        Me.rbLive.Size = New System.Drawing.Size(77, 18)
        Me.rbLive.TabIndex = 2
        Me.rbLive.TabStop = True
        Me.rbLive.Text = "Live Data"
        Me.rbLive.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpLive)
        Me.TabControl1.Controls.Add(Me.tpTest)
        Me.TabControl1.Location = New System.Drawing.Point(6, 56)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(385, 184)
        Me.TabControl1.TabIndex = 0
        '
        'tpLive
        '
        Me.tpLive.BackColor = System.Drawing.SystemColors.Control
        Me.tpLive.Controls.Add(Me.btnStripeMultipleProductsLive)
        Me.tpLive.Controls.Add(Me.Label2)
        Me.tpLive.Controls.Add(Me.Label3)
        Me.tpLive.Controls.Add(Me.rbStripeMultipleProductsLive)
        Me.tpLive.Controls.Add(Me.txtSecretKey)
        Me.tpLive.Controls.Add(Me.Label1)
        Me.tpLive.Controls.Add(Me.txtPublishableKey)
        Me.tpLive.Controls.Add(Me.rbStripeSingleProductLive)
        Me.tpLive.Controls.Add(Me.txtStripeSingleProductIdLive)
        Me.tpLive.Location = New System.Drawing.Point(4, 22)
        Me.tpLive.Name = "tpLive"
        Me.tpLive.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLive.Size = New System.Drawing.Size(377, 158)
        Me.tpLive.TabIndex = 0
        Me.tpLive.Text = "Live Data"
        '
        'tpTest
        '
        Me.tpTest.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.tpTest.Controls.Add(Me.btnStripeMultipleProductsTest)
        Me.tpTest.Controls.Add(Me.rbStripeMultipleProductsTest)
        Me.tpTest.Controls.Add(Me.Label8)
        Me.tpTest.Controls.Add(Me.rbStripeSingleProductTest)
        Me.tpTest.Controls.Add(Me.txtStripeSingleProductIdTest)
        Me.tpTest.Controls.Add(Me.Label6)
        Me.tpTest.Controls.Add(Me.Label7)
        Me.tpTest.Controls.Add(Me.txtSecretKeyTest)
        Me.tpTest.Controls.Add(Me.txtPublishableKeyTest)
        Me.tpTest.Location = New System.Drawing.Point(4, 22)
        Me.tpTest.Name = "tpTest"
        Me.tpTest.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTest.Size = New System.Drawing.Size(377, 158)
        Me.tpTest.TabIndex = 1
        Me.tpTest.Text = "Test Data"
        '
        'btnStripeMultipleProductsTest
        '
        Me.btnStripeMultipleProductsTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStripeMultipleProductsTest.Location = New System.Drawing.Point(115, 123)
        Me.btnStripeMultipleProductsTest.Name = "btnStripeMultipleProductsTest"
        Me.btnStripeMultipleProductsTest.Size = New System.Drawing.Size(27, 23)
        Me.btnStripeMultipleProductsTest.TabIndex = 20
        Me.btnStripeMultipleProductsTest.Text = "..."
        Me.btnStripeMultipleProductsTest.UseVisualStyleBackColor = True
        '
        'rbStripeMultipleProductsTest
        '
        Me.rbStripeMultipleProductsTest.AutoSize = True
        Me.rbStripeMultipleProductsTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStripeMultipleProductsTest.Location = New System.Drawing.Point(11, 126)
        Me.rbStripeMultipleProductsTest.Name = "rbStripeMultipleProductsTest"
        Me.rbStripeMultipleProductsTest.Size = New System.Drawing.Size(112, 18)
        Me.rbStripeMultipleProductsTest.TabIndex = 17
        Me.rbStripeMultipleProductsTest.Text = "Multiple Products"
        Me.rbStripeMultipleProductsTest.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(112, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Stripe Price Id"
        '
        'rbStripeSingleProductTest
        '
        Me.rbStripeSingleProductTest.AutoSize = True
        Me.rbStripeSingleProductTest.Checked = True
        Me.rbStripeSingleProductTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStripeSingleProductTest.Location = New System.Drawing.Point(11, 90)
        Me.rbStripeSingleProductTest.Name = "rbStripeSingleProductTest"
        Me.rbStripeSingleProductTest.Size = New System.Drawing.Size(103, 18)
        Me.rbStripeSingleProductTest.TabIndex = 16
        Me.rbStripeSingleProductTest.TabStop = True
        Me.rbStripeSingleProductTest.Text = "Single Product:"
        Me.rbStripeSingleProductTest.UseVisualStyleBackColor = True
        '
        'txtStripeSingleProductIdTest
        '
        Me.txtStripeSingleProductIdTest.Location = New System.Drawing.Point(115, 89)
        Me.txtStripeSingleProductIdTest.Name = "txtStripeSingleProductIdTest"
        Me.txtStripeSingleProductIdTest.Size = New System.Drawing.Size(245, 20)
        Me.txtStripeSingleProductIdTest.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Publishable Key:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Secret Key:"
        '
        'txtSecretKeyTest
        '
        Me.txtSecretKeyTest.Location = New System.Drawing.Point(114, 45)
        Me.txtSecretKeyTest.Name = "txtSecretKeyTest"
        Me.txtSecretKeyTest.Size = New System.Drawing.Size(245, 20)
        Me.txtSecretKeyTest.TabIndex = 14
        '
        'txtPublishableKeyTest
        '
        Me.txtPublishableKeyTest.Location = New System.Drawing.Point(114, 15)
        Me.txtPublishableKeyTest.Name = "txtPublishableKeyTest"
        Me.txtPublishableKeyTest.Size = New System.Drawing.Size(245, 20)
        Me.txtPublishableKeyTest.TabIndex = 12
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cboStripeEmailField)
        Me.GroupBox3.Controls.Add(Me.chkStripeAskForBilling)
        Me.GroupBox3.Controls.Add(Me.chkStripeEmailPrefill)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(12, 373)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(397, 100)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Optional:"
        '
        'txtButtonText
        '
        Me.txtButtonText.Location = New System.Drawing.Point(124, 26)
        Me.txtButtonText.Name = "txtButtonText"
        Me.txtButtonText.Size = New System.Drawing.Size(245, 20)
        Me.txtButtonText.TabIndex = 10
        Me.txtButtonText.Text = "Credit Cards (through Stripe)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Button Text:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.txtButtonText)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(12, 481)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(397, 72)
        Me.GroupBox4.TabIndex = 18
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Form Options:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtCancelUrl)
        Me.GroupBox5.Controls.Add(Me.label10)
        Me.GroupBox5.Controls.Add(Me.txtSuccessUrl)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 282)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(397, 85)
        Me.GroupBox5.TabIndex = 19
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Urls:"
        '
        'frmStripeSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(535, 562)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStripeSettings"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Stripe Payment Settings"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tpLive.ResumeLayout(False)
        Me.tpLive.PerformLayout()
        Me.tpTest.ResumeLayout(False)
        Me.tpTest.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnStripeMultipleProductsLive As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtStripeSingleProductIdLive As System.Windows.Forms.TextBox
    Friend WithEvents rbStripeMultipleProductsLive As System.Windows.Forms.RadioButton
    Friend WithEvents rbStripeSingleProductLive As System.Windows.Forms.RadioButton
    Friend WithEvents chkStripeAskForBilling As System.Windows.Forms.CheckBox
    Friend WithEvents cboStripeEmailField As System.Windows.Forms.ComboBox
    Friend WithEvents chkStripeEmailPrefill As System.Windows.Forms.CheckBox
	Friend WithEvents label10 As System.Windows.Forms.Label
    Friend WithEvents txtCancelUrl As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSuccessUrl As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSecretKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPublishableKey As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents txtButtonText As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpLive As System.Windows.Forms.TabPage
    Friend WithEvents tpTest As System.Windows.Forms.TabPage
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSecretKeyTest As System.Windows.Forms.TextBox
    Friend WithEvents txtPublishableKeyTest As System.Windows.Forms.TextBox
	Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rbTest As System.Windows.Forms.RadioButton
    Friend WithEvents rbLive As System.Windows.Forms.RadioButton
    Friend WithEvents btnStripeMultipleProductsTest As System.Windows.Forms.Button
    Friend WithEvents rbStripeMultipleProductsTest As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents rbStripeSingleProductTest As System.Windows.Forms.RadioButton
    Friend WithEvents txtStripeSingleProductIdTest As System.Windows.Forms.TextBox
End Class
