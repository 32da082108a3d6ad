<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectField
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

    ' REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    ' Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    ' Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboFields = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cboFields
        '
        Me.cboFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFields.FormattingEnabled = True
        Me.cboFields.HideReadonly = False
        Me.cboFields.Location = New System.Drawing.Point(30, 36)
        Me.cboFields.Name = "cboFields"
        Me.cboFields.ShowAnnualEventFields = True
        Me.cboFields.ShowCalculatedFields = True
        Me.cboFields.ShowCharacterFields = True
        Me.cboFields.ShowCurrencyFields = True
        Me.cboFields.ShowDateFields = True
        Me.cboFields.ShowDateTimeFields = True
        Me.cboFields.ShowDecimalFields = True
        Me.cboFields.ShowDropDownFieldsOnly = False
        Me.cboFields.ShowEMailFields = True
        Me.cboFields.ShowInitialCapsFields = True
        Me.cboFields.ShowLowercaseFields = True
        Me.cboFields.ShowMemoFields = True
        Me.cboFields.ShowNumberFields = True
        Me.cboFields.ShowPhoneFields = True
        Me.cboFields.ShowPictureFields = True
        Me.cboFields.ShowTimeFields = True
        Me.cboFields.ShowUppercaseFields = True
        Me.cboFields.ShowURLFields = True
        Me.cboFields.ShowWithoutDropDownFieldsOnly = False
        Me.cboFields.ShowYesNoFields = True
        Me.cboFields.Size = New System.Drawing.Size(223, 21)
        Me.cboFields.Sorted = True
        Me.cboFields.TabIndex = 0
        Me.cboFields.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Second
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select the Lookup Field:"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(326, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(326, 41)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSelectField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(427, 81)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboFields)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectField"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Lookup Field"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboFields As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
