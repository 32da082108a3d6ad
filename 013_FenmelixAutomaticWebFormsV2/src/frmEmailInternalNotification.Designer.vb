<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailInternalNotification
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailInternalNotification))
        Me.lbFormName = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkUseLabels = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbSendWithData = New System.Windows.Forms.RadioButton()
        Me.rbSendWithoutData = New System.Windows.Forms.RadioButton()
        Me.cboForms = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbHtml = New System.Windows.Forms.RadioButton()
        Me.rbText = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbFormName
        '
        Me.lbFormName.AutoSize = True
        Me.lbFormName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFormName.Location = New System.Drawing.Point(21, 18)
        Me.lbFormName.Name = "lbFormName"
        Me.lbFormName.Size = New System.Drawing.Size(38, 13)
        Me.lbFormName.TabIndex = 0
        Me.lbFormName.Text = "Form:"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(443, 18)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(443, 48)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkUseLabels)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.txtEmail)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.rbSendWithData)
        Me.GroupBox1.Controls.Add(Me.rbSendWithoutData)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(398, 146)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Settings:"
        '
        'chkUseLabels
        '
        Me.chkUseLabels.AutoSize = True
        Me.chkUseLabels.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUseLabels.Location = New System.Drawing.Point(54, 112)
        Me.chkUseLabels.Name = "chkUseLabels"
        Me.chkUseLabels.Size = New System.Drawing.Size(220, 18)
        Me.chkUseLabels.TabIndex = 13
        Me.chkUseLabels.Text = "Use Field Labels instead of Field Names"
        Me.chkUseLabels.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Image = CType(resources.GetObject("Label18.Image"), System.Drawing.Image)
        Me.Label18.Location = New System.Drawing.Point(368, 28)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 25)
        Me.Label18.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.Label18, "You may enter multiple addresses separed by a comma.")
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(107, 29)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(255, 20)
        Me.txtEmail.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "E-mail address:"
        '
        'rbSendWithData
        '
        Me.rbSendWithData.AutoSize = True
        Me.rbSendWithData.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSendWithData.Location = New System.Drawing.Point(20, 84)
        Me.rbSendWithData.Name = "rbSendWithData"
        Me.rbSendWithData.Size = New System.Drawing.Size(348, 18)
        Me.rbSendWithData.TabIndex = 1
        Me.rbSendWithData.Text = "Send Notification with Data (not recommended for security reasons)"
        Me.rbSendWithData.UseVisualStyleBackColor = True
        '
        'rbSendWithoutData
        '
        Me.rbSendWithoutData.AutoSize = True
        Me.rbSendWithoutData.Checked = True
        Me.rbSendWithoutData.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSendWithoutData.Location = New System.Drawing.Point(20, 61)
        Me.rbSendWithoutData.Name = "rbSendWithoutData"
        Me.rbSendWithoutData.Size = New System.Drawing.Size(175, 18)
        Me.rbSendWithoutData.TabIndex = 0
        Me.rbSendWithoutData.TabStop = True
        Me.rbSendWithoutData.Text = "Send Notification without Data"
        Me.rbSendWithoutData.UseVisualStyleBackColor = True
        '
        'cboForms
        '
        Me.cboForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForms.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboForms.FormattingEnabled = True
        Me.cboForms.Location = New System.Drawing.Point(65, 15)
        Me.cboForms.Name = "cboForms"
        Me.cboForms.Size = New System.Drawing.Size(236, 21)
        Me.cboForms.Sorted = True
        Me.cboForms.TabIndex = 4
        '
        'ToolTip1
        '
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbHtml)
        Me.GroupBox2.Controls.Add(Me.rbText)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 214)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(398, 90)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Format"
        '
        'rbHtml
        '
        Me.rbHtml.AutoSize = True
        Me.rbHtml.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbHtml.Location = New System.Drawing.Point(28, 53)
        Me.rbHtml.Name = "rbHtml"
        Me.rbHtml.Size = New System.Drawing.Size(61, 18)
        Me.rbHtml.TabIndex = 3
        Me.rbHtml.Text = "HTML"
        Me.rbHtml.UseVisualStyleBackColor = True
        '
        'rbText
        '
        Me.rbText.AutoSize = True
        Me.rbText.Checked = True
        Me.rbText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbText.Location = New System.Drawing.Point(28, 30)
        Me.rbText.Name = "rbText"
        Me.rbText.Size = New System.Drawing.Size(52, 18)
        Me.rbText.TabIndex = 2
        Me.rbText.TabStop = True
        Me.rbText.Text = "Text"
        Me.rbText.UseVisualStyleBackColor = True
        '
        'frmEmailInternalNotification
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(538, 316)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cboForms)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lbFormName)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailInternalNotification"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Internal Email Notification"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbFormName As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbSendWithData As System.Windows.Forms.RadioButton
    Friend WithEvents rbSendWithoutData As System.Windows.Forms.RadioButton
    Friend WithEvents cboForms As System.Windows.Forms.ComboBox
    Private WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbHtml As System.Windows.Forms.RadioButton
    Friend WithEvents rbText As System.Windows.Forms.RadioButton
    Friend WithEvents chkUseLabels As System.Windows.Forms.CheckBox
End Class
