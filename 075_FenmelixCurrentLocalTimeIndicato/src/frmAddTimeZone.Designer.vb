<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddTimeZone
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
        Me.cboFirstField = New System.Windows.Forms.ComboBox
        Me.lbFirstField = New System.Windows.Forms.Label
        Me.cboSecondField = New System.Windows.Forms.ComboBox
        Me.lbTimeZone = New System.Windows.Forms.Label
        Me.cboTimeZone = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtFreeText = New System.Windows.Forms.TextBox
        Me.rbFreeText = New System.Windows.Forms.RadioButton
        Me.cboThirdField = New System.Windows.Forms.ComboBox
        Me.rbThirdField = New System.Windows.Forms.RadioButton
        Me.rbSecondField = New System.Windows.Forms.RadioButton
        Me.rbDefault = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboFirstField
        '
        Me.cboFirstField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboFirstField.FormattingEnabled = True
        Me.cboFirstField.Location = New System.Drawing.Point(24, 34)
        Me.cboFirstField.Name = "cboFirstField"
        Me.cboFirstField.Size = New System.Drawing.Size(273, 21)
        Me.cboFirstField.TabIndex = 0
        '
        'lbFirstField
        '
        Me.lbFirstField.AutoSize = True
        Me.lbFirstField.Location = New System.Drawing.Point(21, 17)
        Me.lbFirstField.Name = "lbFirstField"
        Me.lbFirstField.Size = New System.Drawing.Size(46, 13)
        Me.lbFirstField.TabIndex = 1
        Me.lbFirstField.Text = "Country:"
        '
        'cboSecondField
        '
        Me.cboSecondField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSecondField.Enabled = False
        Me.cboSecondField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboSecondField.FormattingEnabled = True
        Me.cboSecondField.Location = New System.Drawing.Point(42, 118)
        Me.cboSecondField.Name = "cboSecondField"
        Me.cboSecondField.Size = New System.Drawing.Size(238, 21)
        Me.cboSecondField.TabIndex = 5
        '
        'lbTimeZone
        '
        Me.lbTimeZone.AutoSize = True
        Me.lbTimeZone.Location = New System.Drawing.Point(14, 292)
        Me.lbTimeZone.Name = "lbTimeZone"
        Me.lbTimeZone.Size = New System.Drawing.Size(61, 13)
        Me.lbTimeZone.TabIndex = 4
        Me.lbTimeZone.Text = "Time Zone:"
        '
        'cboTimeZone
        '
        Me.cboTimeZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeZone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTimeZone.FormattingEnabled = True
        Me.cboTimeZone.Location = New System.Drawing.Point(17, 310)
        Me.cboTimeZone.Name = "cboTimeZone"
        Me.cboTimeZone.Size = New System.Drawing.Size(409, 21)
        Me.cboTimeZone.TabIndex = 8
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(358, 32)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(358, 61)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtFreeText)
        Me.GroupBox1.Controls.Add(Me.rbFreeText)
        Me.GroupBox1.Controls.Add(Me.cboThirdField)
        Me.GroupBox1.Controls.Add(Me.rbThirdField)
        Me.GroupBox1.Controls.Add(Me.rbSecondField)
        Me.GroupBox1.Controls.Add(Me.rbDefault)
        Me.GroupBox1.Controls.Add(Me.cboSecondField)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(17, 71)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(317, 204)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Second Criteria:"
        '
        'txtFreeText
        '
        Me.txtFreeText.Location = New System.Drawing.Point(43, 60)
        Me.txtFreeText.Name = "txtFreeText"
        Me.txtFreeText.Size = New System.Drawing.Size(237, 20)
        Me.txtFreeText.TabIndex = 3
        '
        'rbFreeText
        '
        Me.rbFreeText.AutoSize = True
        Me.rbFreeText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbFreeText.Location = New System.Drawing.Point(23, 63)
        Me.rbFreeText.Name = "rbFreeText"
        Me.rbFreeText.Size = New System.Drawing.Size(24, 5)
        Me.rbFreeText.TabIndex = 2
        Me.rbFreeText.TabStop = True
        Me.rbFreeText.UseVisualStyleBackColor = True
        '
        'cboThirdField
        '
        Me.cboThirdField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboThirdField.Enabled = False
        Me.cboThirdField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboThirdField.FormattingEnabled = True
        Me.cboThirdField.Location = New System.Drawing.Point(42, 167)
        Me.cboThirdField.Name = "cboThirdField"
        Me.cboThirdField.Size = New System.Drawing.Size(238, 21)
        Me.cboThirdField.TabIndex = 7
        '
        'rbThirdField
        '
        Me.rbThirdField.AutoSize = True
        Me.rbThirdField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbThirdField.Location = New System.Drawing.Point(23, 146)
        Me.rbThirdField.Name = "rbThirdField"
        Me.rbThirdField.Size = New System.Drawing.Size(96, 18)
        Me.rbThirdField.TabIndex = 6
        Me.rbThirdField.TabStop = True
        Me.rbThirdField.Text = "RadioButton3"
        Me.rbThirdField.UseVisualStyleBackColor = True
        '
        'rbSecondField
        '
        Me.rbSecondField.AutoSize = True
        Me.rbSecondField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSecondField.Location = New System.Drawing.Point(23, 96)
        Me.rbSecondField.Name = "rbSecondField"
        Me.rbSecondField.Size = New System.Drawing.Size(96, 18)
        Me.rbSecondField.TabIndex = 4
        Me.rbSecondField.TabStop = True
        Me.rbSecondField.Text = "RadioButton2"
        Me.rbSecondField.UseVisualStyleBackColor = True
        '
        'rbDefault
        '
        Me.rbDefault.AutoSize = True
        Me.rbDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDefault.Location = New System.Drawing.Point(23, 29)
        Me.rbDefault.Name = "rbDefault"
        Me.rbDefault.Size = New System.Drawing.Size(65, 18)
        Me.rbDefault.TabIndex = 1
        Me.rbDefault.TabStop = True
        Me.rbDefault.Text = "Default"
        Me.rbDefault.UseVisualStyleBackColor = True
        '
        'frmAddTimeZone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(458, 355)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cboTimeZone)
        Me.Controls.Add(Me.lbTimeZone)
        Me.Controls.Add(Me.lbFirstField)
        Me.Controls.Add(Me.cboFirstField)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddTimeZone"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TimeZone Setup"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboFirstField As System.Windows.Forms.ComboBox
    Friend WithEvents lbFirstField As System.Windows.Forms.Label
    Friend WithEvents cboSecondField As System.Windows.Forms.ComboBox
    Friend WithEvents lbTimeZone As System.Windows.Forms.Label
    Friend WithEvents cboTimeZone As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboThirdField As System.Windows.Forms.ComboBox
    Friend WithEvents rbSecondField As System.Windows.Forms.RadioButton
    Friend WithEvents rbDefault As System.Windows.Forms.RadioButton
    Friend WithEvents txtFreeText As System.Windows.Forms.TextBox
    Friend WithEvents rbFreeText As System.Windows.Forms.RadioButton
    Friend WithEvents rbThirdField As System.Windows.Forms.RadioButton
End Class
