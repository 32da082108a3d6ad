<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaveAndResume
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtSaveButtonText = New System.Windows.Forms.TextBox
        Me.chkAllowed = New System.Windows.Forms.CheckBox
        Me.txtCustomUrl = New System.Windows.Forms.TextBox
        Me.rbStandard = New System.Windows.Forms.RadioButton
        Me.rbCustom = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cpButtonBackColor = New ColorPicker
        Me.cpButtonForeColor = New ColorPicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtForeColor = New System.Windows.Forms.TextBox
        Me.txtButtonBackColor = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnApply = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnHTMLExplanation = New System.Windows.Forms.Button
        Me.txtExplanations = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtFromEmail = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(354, 19)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(354, 77)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtSaveButtonText
        '
        Me.txtSaveButtonText.Location = New System.Drawing.Point(68, 30)
        Me.txtSaveButtonText.Name = "txtSaveButtonText"
        Me.txtSaveButtonText.Size = New System.Drawing.Size(157, 20)
        Me.txtSaveButtonText.TabIndex = 1
        '
        'chkAllowed
        '
        Me.chkAllowed.AutoSize = True
        Me.chkAllowed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllowed.Location = New System.Drawing.Point(22, 20)
        Me.chkAllowed.Name = "chkAllowed"
        Me.chkAllowed.Size = New System.Drawing.Size(148, 18)
        Me.chkAllowed.TabIndex = 0
        Me.chkAllowed.Text = "Allow Save and Resume"
        Me.chkAllowed.UseVisualStyleBackColor = True
        '
        'txtCustomUrl
        '
        Me.txtCustomUrl.Location = New System.Drawing.Point(26, 77)
        Me.txtCustomUrl.Name = "txtCustomUrl"
        Me.txtCustomUrl.Size = New System.Drawing.Size(375, 20)
        Me.txtCustomUrl.TabIndex = 8
        '
        'rbStandard
        '
        Me.rbStandard.AutoSize = True
        Me.rbStandard.Checked = True
        Me.rbStandard.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStandard.Location = New System.Drawing.Point(11, 31)
        Me.rbStandard.Name = "rbStandard"
        Me.rbStandard.Size = New System.Drawing.Size(74, 18)
        Me.rbStandard.TabIndex = 6
        Me.rbStandard.TabStop = True
        Me.rbStandard.Text = "Standard"
        Me.rbStandard.UseVisualStyleBackColor = True
        '
        'rbCustom
        '
        Me.rbCustom.AutoSize = True
        Me.rbCustom.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCustom.Location = New System.Drawing.Point(11, 54)
        Me.rbCustom.Name = "rbCustom"
        Me.rbCustom.Size = New System.Drawing.Size(254, 18)
        Me.rbCustom.TabIndex = 7
        Me.rbCustom.Text = "Custom (recommended if the form is embedded)"
        Me.rbCustom.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(215, 26)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "To include the resume Id in your custom url, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "use the following placeholder: [resumeId]"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtCustomUrl)
        Me.GroupBox1.Controls.Add(Me.rbCustom)
        Me.GroupBox1.Controls.Add(Me.rbStandard)
        Me.GroupBox1.Location = New System.Drawing.Point(22, 305)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(407, 154)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Resume URL:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.cpButtonBackColor)
        Me.GroupBox2.Controls.Add(Me.cpButtonForeColor)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtForeColor)
        Me.GroupBox2.Controls.Add(Me.txtButtonBackColor)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtSaveButtonText)
        Me.GroupBox2.Location = New System.Drawing.Point(22, 58)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(299, 145)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Button:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(23, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 13)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Background:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 45
        Me.Label5.Text = "Text:"
        '
        'cpButtonBackColor
        '
        Me.cpButtonBackColor.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cpButtonBackColor.ColorName = "#FFFFFF"
        Me.cpButtonBackColor.HTMLColor = "#FFFFFF"
        Me.cpButtonBackColor.Location = New System.Drawing.Point(192, 111)
        Me.cpButtonBackColor.Name = "cpButtonBackColor"
        Me.cpButtonBackColor.Size = New System.Drawing.Size(33, 23)
        Me.cpButtonBackColor.TabIndex = 5
        '
        'cpButtonForeColor
        '
        Me.cpButtonForeColor.Color = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.cpButtonForeColor.ColorName = "#696969"
        Me.cpButtonForeColor.HTMLColor = "#696969"
        Me.cpButtonForeColor.Location = New System.Drawing.Point(192, 81)
        Me.cpButtonForeColor.Name = "cpButtonForeColor"
        Me.cpButtonForeColor.Size = New System.Drawing.Size(33, 23)
        Me.cpButtonForeColor.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(107, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "HTML Code"
        '
        'txtForeColor
        '
        Me.txtForeColor.Location = New System.Drawing.Point(110, 83)
        Me.txtForeColor.Name = "txtForeColor"
        Me.txtForeColor.Size = New System.Drawing.Size(81, 20)
        Me.txtForeColor.TabIndex = 2
        '
        'txtButtonBackColor
        '
        Me.txtButtonBackColor.Location = New System.Drawing.Point(110, 113)
        Me.txtButtonBackColor.Name = "txtButtonBackColor"
        Me.txtButtonBackColor.Size = New System.Drawing.Size(81, 20)
        Me.txtButtonBackColor.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Color:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Text:"
        '
        'btnApply
        '
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(354, 48)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 12
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.btnHTMLExplanation)
        Me.GroupBox3.Controls.Add(Me.txtExplanations)
        Me.GroupBox3.Location = New System.Drawing.Point(22, 209)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(407, 90)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Explanations (displayed once data is saved):"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(8, 52)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(231, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Leave blank to display the default explanations."
        '
        'btnHTMLExplanation
        '
        Me.btnHTMLExplanation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHTMLExplanation.Location = New System.Drawing.Point(322, 29)
        Me.btnHTMLExplanation.Name = "btnHTMLExplanation"
        Me.btnHTMLExplanation.Size = New System.Drawing.Size(79, 20)
        Me.btnHTMLExplanation.TabIndex = 10
        Me.btnHTMLExplanation.Text = "HTML..."
        Me.btnHTMLExplanation.UseVisualStyleBackColor = True
        '
        'txtExplanations
        '
        Me.txtExplanations.Location = New System.Drawing.Point(11, 29)
        Me.txtExplanations.Name = "txtExplanations"
        Me.txtExplanations.Size = New System.Drawing.Size(305, 20)
        Me.txtExplanations.TabIndex = 9
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtFromEmail)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Location = New System.Drawing.Point(22, 465)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(407, 66)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Instructions Retrieval E-mail:"
        '
        'txtFromEmail
        '
        Me.txtFromEmail.Location = New System.Drawing.Point(90, 29)
        Me.txtFromEmail.Name = "txtFromEmail"
        Me.txtFromEmail.Size = New System.Drawing.Size(311, 20)
        Me.txtFromEmail.TabIndex = 48
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(17, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 13)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "From E-mail: "
        '
        'frmSaveAndResume
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(446, 543)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkAllowed)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSaveAndResume"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Save and Resume Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtSaveButtonText As System.Windows.Forms.TextBox
    Friend WithEvents chkAllowed As System.Windows.Forms.CheckBox
    Friend WithEvents txtCustomUrl As System.Windows.Forms.TextBox
    Friend WithEvents rbStandard As System.Windows.Forms.RadioButton
    Friend WithEvents rbCustom As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cpButtonBackColor As ColorPicker
    Friend WithEvents cpButtonForeColor As ColorPicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtForeColor As System.Windows.Forms.TextBox
    Friend WithEvents txtButtonBackColor As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtExplanations As System.Windows.Forms.TextBox
    Friend WithEvents btnHTMLExplanation As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFromEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
