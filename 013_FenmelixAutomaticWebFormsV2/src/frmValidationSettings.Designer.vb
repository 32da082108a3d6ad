<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmValidationSettings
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
        Me.chkAllowSingleValidationOnly = New System.Windows.Forms.CheckBox()
        Me.chkValidationImportDirectly = New System.Windows.Forms.CheckBox()
        Me.cboValidationURLField = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboForms = New System.Windows.Forms.ComboBox()
        Me.lbFormName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(450, 15)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(450, 44)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkAllowSingleValidationOnly
        '
        Me.chkAllowSingleValidationOnly.AutoSize = True
        Me.chkAllowSingleValidationOnly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllowSingleValidationOnly.Location = New System.Drawing.Point(23, 164)
        Me.chkAllowSingleValidationOnly.Name = "chkAllowSingleValidationOnly"
        Me.chkAllowSingleValidationOnly.Size = New System.Drawing.Size(474, 18)
        Me.chkAllowSingleValidationOnly.TabIndex = 8
        Me.chkAllowSingleValidationOnly.Text = "Only allow one validation per record (Link will be obsolete once validation has b" &
    "een submitted)"
        Me.chkAllowSingleValidationOnly.UseVisualStyleBackColor = True
        '
        'chkValidationImportDirectly
        '
        Me.chkValidationImportDirectly.AutoSize = True
        Me.chkValidationImportDirectly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkValidationImportDirectly.Location = New System.Drawing.Point(23, 141)
        Me.chkValidationImportDirectly.Name = "chkValidationImportDirectly"
        Me.chkValidationImportDirectly.Size = New System.Drawing.Size(368, 18)
        Me.chkValidationImportDirectly.TabIndex = 7
        Me.chkValidationImportDirectly.Text = "Import validated data directly (No Manual Prompt) - Not Recommended "
        Me.chkValidationImportDirectly.UseVisualStyleBackColor = True
        '
        'cboValidationURLField
        '
        Me.cboValidationURLField.CustomTableName = Nothing
        Me.cboValidationURLField.DisplayMember = "DisplayName"
        Me.cboValidationURLField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboValidationURLField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboValidationURLField.FormattingEnabled = True
        Me.cboValidationURLField.HideReadonly = False
        Me.cboValidationURLField.Location = New System.Drawing.Point(23, 86)
        Me.cboValidationURLField.Name = "cboValidationURLField"
        Me.cboValidationURLField.ShowAnnualEventFields = False
        Me.cboValidationURLField.ShowCalculatedFields = False
        Me.cboValidationURLField.ShowCharacterFields = True
        Me.cboValidationURLField.ShowCurrencyFields = False
        Me.cboValidationURLField.ShowDateFields = False
        Me.cboValidationURLField.ShowDateTimeFields = False
        Me.cboValidationURLField.ShowDecimalFields = False
        Me.cboValidationURLField.ShowDropDownFieldsOnly = False
        Me.cboValidationURLField.ShowEMailFields = False
        Me.cboValidationURLField.ShowInitialCapsFields = False
        Me.cboValidationURLField.ShowLowercaseFields = True
        Me.cboValidationURLField.ShowMemoFields = False
        Me.cboValidationURLField.ShowNumberFields = False
        Me.cboValidationURLField.ShowPhoneFields = False
        Me.cboValidationURLField.ShowPictureFields = False
        Me.cboValidationURLField.ShowRecordManagerField = False
        Me.cboValidationURLField.ShowTimeFields = False
        Me.cboValidationURLField.ShowUppercaseFields = False
        Me.cboValidationURLField.ShowURLFields = True
        Me.cboValidationURLField.ShowWithoutDropDownFieldsOnly = False
        Me.cboValidationURLField.ShowYesNoFields = False
        Me.cboValidationURLField.Size = New System.Drawing.Size(317, 21)
        Me.cboValidationURLField.Sorted = True
        Me.cboValidationURLField.TabIndex = 6
        Me.cboValidationURLField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Company
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(270, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Field to store the Validation URL returned by the Server:"
        '
        'cboForms
        '
        Me.cboForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForms.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboForms.FormattingEnabled = True
        Me.cboForms.Location = New System.Drawing.Point(59, 18)
        Me.cboForms.Name = "cboForms"
        Me.cboForms.Size = New System.Drawing.Size(261, 21)
        Me.cboForms.Sorted = True
        Me.cboForms.TabIndex = 12
        '
        'lbFormName
        '
        Me.lbFormName.AutoSize = True
        Me.lbFormName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFormName.Location = New System.Drawing.Point(15, 21)
        Me.lbFormName.Name = "lbFormName"
        Me.lbFormName.Size = New System.Drawing.Size(38, 13)
        Me.lbFormName.TabIndex = 11
        Me.lbFormName.Text = "Form:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 110)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(194, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "(Needs to be at least 43 character long)"
        '
        'frmValidationSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 193)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboForms)
        Me.Controls.Add(Me.lbFormName)
        Me.Controls.Add(Me.chkAllowSingleValidationOnly)
        Me.Controls.Add(Me.chkValidationImportDirectly)
        Me.Controls.Add(Me.cboValidationURLField)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmValidationSettings"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Validation Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkAllowSingleValidationOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkValidationImportDirectly As System.Windows.Forms.CheckBox
    Friend WithEvents cboValidationURLField As ACTExpo.Controls.CboACTFields
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboForms As System.Windows.Forms.ComboBox
    Friend WithEvents lbFormName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
