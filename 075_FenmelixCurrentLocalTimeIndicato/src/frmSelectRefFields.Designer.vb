<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectRefFields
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
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cboField1 = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboField2 = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboField3 = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(338, 17)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(338, 46)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cboField1
        '
        Me.cboField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboField1.FormattingEnabled = True
        Me.cboField1.HideReadonly = False
        Me.cboField1.Location = New System.Drawing.Point(12, 32)
        Me.cboField1.Name = "cboField1"
        Me.cboField1.ShowAnnualEventFields = True
        Me.cboField1.ShowCalculatedFields = True
        Me.cboField1.ShowCharacterFields = True
        Me.cboField1.ShowCurrencyFields = True
        Me.cboField1.ShowDateFields = True
        Me.cboField1.ShowDateTimeFields = True
        Me.cboField1.ShowDecimalFields = True
        Me.cboField1.ShowDropDownFieldsOnly = False
        Me.cboField1.ShowEMailFields = True
        Me.cboField1.ShowInitialCapsFields = True
        Me.cboField1.ShowLowercaseFields = True
        Me.cboField1.ShowMemoFields = True
        Me.cboField1.ShowNumberFields = True
        Me.cboField1.ShowPhoneFields = True
        Me.cboField1.ShowPictureFields = True
        Me.cboField1.ShowTimeFields = True
        Me.cboField1.ShowUppercaseFields = True
        Me.cboField1.ShowURLFields = True
        Me.cboField1.ShowWithoutDropDownFieldsOnly = False
        Me.cboField1.ShowYesNoFields = True
        Me.cboField1.Size = New System.Drawing.Size(270, 21)
        Me.cboField1.Sorted = True
        Me.cboField1.TabIndex = 3
        Me.cboField1.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contacts
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(174, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Main Reference Field (Ex: Country):"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(276, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Second Reference Field (Optional - Ex:  County or State):"
        '
        'cboField2
        '
        Me.cboField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboField2.FormattingEnabled = True
        Me.cboField2.HideReadonly = False
        Me.cboField2.Location = New System.Drawing.Point(12, 92)
        Me.cboField2.Name = "cboField2"
        Me.cboField2.ShowAnnualEventFields = True
        Me.cboField2.ShowCalculatedFields = True
        Me.cboField2.ShowCharacterFields = True
        Me.cboField2.ShowCurrencyFields = True
        Me.cboField2.ShowDateFields = True
        Me.cboField2.ShowDateTimeFields = True
        Me.cboField2.ShowDecimalFields = True
        Me.cboField2.ShowDropDownFieldsOnly = False
        Me.cboField2.ShowEMailFields = True
        Me.cboField2.ShowInitialCapsFields = True
        Me.cboField2.ShowLowercaseFields = True
        Me.cboField2.ShowMemoFields = True
        Me.cboField2.ShowNumberFields = True
        Me.cboField2.ShowPhoneFields = True
        Me.cboField2.ShowPictureFields = True
        Me.cboField2.ShowTimeFields = True
        Me.cboField2.ShowUppercaseFields = True
        Me.cboField2.ShowURLFields = True
        Me.cboField2.ShowWithoutDropDownFieldsOnly = False
        Me.cboField2.ShowYesNoFields = True
        Me.cboField2.Size = New System.Drawing.Size(270, 21)
        Me.cboField2.Sorted = True
        Me.cboField2.TabIndex = 5
        Me.cboField2.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contacts
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(215, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Third Reference Field (Optional - Ex:  State):"
        '
        'cboField3
        '
        Me.cboField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboField3.FormattingEnabled = True
        Me.cboField3.HideReadonly = False
        Me.cboField3.Location = New System.Drawing.Point(12, 155)
        Me.cboField3.Name = "cboField3"
        Me.cboField3.ShowAnnualEventFields = True
        Me.cboField3.ShowCalculatedFields = True
        Me.cboField3.ShowCharacterFields = True
        Me.cboField3.ShowCurrencyFields = True
        Me.cboField3.ShowDateFields = True
        Me.cboField3.ShowDateTimeFields = True
        Me.cboField3.ShowDecimalFields = True
        Me.cboField3.ShowDropDownFieldsOnly = False
        Me.cboField3.ShowEMailFields = True
        Me.cboField3.ShowInitialCapsFields = True
        Me.cboField3.ShowLowercaseFields = True
        Me.cboField3.ShowMemoFields = True
        Me.cboField3.ShowNumberFields = True
        Me.cboField3.ShowPhoneFields = True
        Me.cboField3.ShowPictureFields = True
        Me.cboField3.ShowTimeFields = True
        Me.cboField3.ShowUppercaseFields = True
        Me.cboField3.ShowURLFields = True
        Me.cboField3.ShowWithoutDropDownFieldsOnly = False
        Me.cboField3.ShowYesNoFields = True
        Me.cboField3.Size = New System.Drawing.Size(270, 21)
        Me.cboField3.Sorted = True
        Me.cboField3.TabIndex = 7
        Me.cboField3.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contacts
        '
        'frmSelectRefFields
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 205)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboField3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboField2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboField1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectRefFields"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select the Country and State Fields"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboField1 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboField2 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboField3 As Fenmelix.ACTExpo.Controls.CboACTFields
End Class
