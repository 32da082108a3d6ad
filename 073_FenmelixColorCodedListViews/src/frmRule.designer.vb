<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRule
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRule))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboOperator = New System.Windows.Forms.ComboBox()
        Me.lbValue = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cpLinkForeColor1Html = New Fenmelix.ColorPicker()
        Me.txtLinkForeColor1Html = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cpForeColor1Html = New Fenmelix.ColorPicker()
        Me.txtForeColor1Html = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cpBackColor1Html = New Fenmelix.ColorPicker()
        Me.txtBackColor1Html = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboField = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbRow = New System.Windows.Forms.RadioButton()
        Me.rbCell = New System.Windows.Forms.RadioButton()
        Me.cboValue = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(383, 20)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(383, 49)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Field:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(34, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Operator:"
        '
        'cboOperator
        '
        Me.cboOperator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperator.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboOperator.FormattingEnabled = True
        Me.cboOperator.Location = New System.Drawing.Point(37, 116)
        Me.cboOperator.Name = "cboOperator"
        Me.cboOperator.Size = New System.Drawing.Size(254, 21)
        Me.cboOperator.TabIndex = 2
        '
        'lbValue
        '
        Me.lbValue.AutoSize = True
        Me.lbValue.Location = New System.Drawing.Point(34, 142)
        Me.lbValue.Name = "lbValue"
        Me.lbValue.Size = New System.Drawing.Size(37, 13)
        Me.lbValue.TabIndex = 6
        Me.lbValue.Text = "Value:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(305, 209)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 13)
        Me.Label7.TabIndex = 87
        Me.Label7.Text = "Link Color" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cpLinkForeColor1Html
        '
        Me.cpLinkForeColor1Html.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpLinkForeColor1Html.ColorName = "#000000"
        Me.cpLinkForeColor1Html.HTMLColor = "#000000"
        Me.cpLinkForeColor1Html.Location = New System.Drawing.Point(390, 226)
        Me.cpLinkForeColor1Html.Name = "cpLinkForeColor1Html"
        Me.cpLinkForeColor1Html.Size = New System.Drawing.Size(33, 23)
        Me.cpLinkForeColor1Html.TabIndex = 86
        '
        'txtLinkForeColor1Html
        '
        Me.txtLinkForeColor1Html.Location = New System.Drawing.Point(306, 227)
        Me.txtLinkForeColor1Html.Name = "txtLinkForeColor1Html"
        Me.txtLinkForeColor1Html.Size = New System.Drawing.Size(81, 20)
        Me.txtLinkForeColor1Html.TabIndex = 6
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(169, 208)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(55, 13)
        Me.Label16.TabIndex = 84
        Me.Label16.Text = "Text Color" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(34, 206)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(92, 13)
        Me.Label15.TabIndex = 83
        Me.Label15.Text = "Background Color" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cpForeColor1Html
        '
        Me.cpForeColor1Html.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpForeColor1Html.ColorName = "#000000"
        Me.cpForeColor1Html.HTMLColor = "#000000"
        Me.cpForeColor1Html.Location = New System.Drawing.Point(254, 225)
        Me.cpForeColor1Html.Name = "cpForeColor1Html"
        Me.cpForeColor1Html.Size = New System.Drawing.Size(33, 23)
        Me.cpForeColor1Html.TabIndex = 82
        '
        'txtForeColor1Html
        '
        Me.txtForeColor1Html.Location = New System.Drawing.Point(170, 226)
        Me.txtForeColor1Html.Name = "txtForeColor1Html"
        Me.txtForeColor1Html.Size = New System.Drawing.Size(81, 20)
        Me.txtForeColor1Html.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.Location = New System.Drawing.Point(429, 227)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 25)
        Me.Label6.TabIndex = 80
        '
        'cpBackColor1Html
        '
        Me.cpBackColor1Html.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpBackColor1Html.ColorName = "#000000"
        Me.cpBackColor1Html.HTMLColor = "#000000"
        Me.cpBackColor1Html.Location = New System.Drawing.Point(118, 224)
        Me.cpBackColor1Html.Name = "cpBackColor1Html"
        Me.cpBackColor1Html.Size = New System.Drawing.Size(33, 23)
        Me.cpBackColor1Html.TabIndex = 79
        '
        'txtBackColor1Html
        '
        Me.txtBackColor1Html.Location = New System.Drawing.Point(34, 225)
        Me.txtBackColor1Html.Name = "txtBackColor1Html"
        Me.txtBackColor1Html.Size = New System.Drawing.Size(81, 20)
        Me.txtBackColor1Html.TabIndex = 4
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(37, 27)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(254, 20)
        Me.txtName.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(34, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 88
        Me.Label4.Text = "Name:"
        '
        'cboField
        '
        Me.cboField.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboField.FormattingEnabled = True
        Me.cboField.Location = New System.Drawing.Point(37, 72)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(254, 21)
        Me.cboField.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbRow)
        Me.GroupBox1.Controls.Add(Me.rbCell)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(34, 273)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(414, 56)
        Me.GroupBox1.TabIndex = 91
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'rbRow
        '
        Me.rbRow.AutoSize = True
        Me.rbRow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbRow.Location = New System.Drawing.Point(186, 20)
        Me.rbRow.Name = "rbRow"
        Me.rbRow.Size = New System.Drawing.Size(53, 18)
        Me.rbRow.TabIndex = 8
        Me.rbRow.Text = "Row"
        Me.rbRow.UseVisualStyleBackColor = True
        '
        'rbCell
        '
        Me.rbCell.AutoSize = True
        Me.rbCell.Checked = True
        Me.rbCell.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCell.Location = New System.Drawing.Point(27, 22)
        Me.rbCell.Name = "rbCell"
        Me.rbCell.Size = New System.Drawing.Size(48, 18)
        Me.rbCell.TabIndex = 7
        Me.rbCell.TabStop = True
        Me.rbCell.Text = "Cell"
        Me.rbCell.UseVisualStyleBackColor = True
        '
        'cboValue
        '
        Me.cboValue.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboValue.FormattingEnabled = True
        Me.cboValue.Location = New System.Drawing.Point(37, 158)
        Me.cboValue.Name = "cboValue"
        Me.cboValue.Size = New System.Drawing.Size(254, 21)
        Me.cboValue.TabIndex = 3
        '
        'frmRule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(481, 341)
        Me.Controls.Add(Me.cboValue)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboField)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cpLinkForeColor1Html)
        Me.Controls.Add(Me.txtLinkForeColor1Html)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cpForeColor1Html)
        Me.Controls.Add(Me.txtForeColor1Html)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cpBackColor1Html)
        Me.Controls.Add(Me.txtBackColor1Html)
        Me.Controls.Add(Me.lbValue)
        Me.Controls.Add(Me.cboOperator)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRule"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Rule"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboOperator As System.Windows.Forms.ComboBox
    Friend WithEvents lbValue As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cpLinkForeColor1Html As Fenmelix.ColorPicker
    Friend WithEvents txtLinkForeColor1Html As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cpForeColor1Html As Fenmelix.ColorPicker
    Friend WithEvents txtForeColor1Html As System.Windows.Forms.TextBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cpBackColor1Html As Fenmelix.ColorPicker
    Friend WithEvents txtBackColor1Html As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboField As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbRow As System.Windows.Forms.RadioButton
    Friend WithEvents rbCell As System.Windows.Forms.RadioButton
    Friend WithEvents cboValue As System.Windows.Forms.ComboBox
End Class
