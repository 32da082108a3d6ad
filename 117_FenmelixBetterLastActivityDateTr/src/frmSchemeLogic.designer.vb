<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSchemeLogic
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
    Me.cboContactTargetDateField = New Fenmelix.ACTExpo.Controls.CboACTFields
    Me.cboHistoryType = New System.Windows.Forms.ComboBox
    Me.Label8 = New System.Windows.Forms.Label
    Me.Label7 = New System.Windows.Forms.Label
    Me.Label6 = New System.Windows.Forms.Label
    Me.Label5 = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.cboOppTargetDateField = New Fenmelix.ACTExpo.Controls.CboACTFields
    Me.cboGroupTargetDateField = New Fenmelix.ACTExpo.Controls.CboACTFields
    Me.cboCompanyTargetDateField = New Fenmelix.ACTExpo.Controls.CboACTFields
    Me.chkDisableTarget = New System.Windows.Forms.CheckBox
    Me.rbActivityClearedDate = New System.Windows.Forms.RadioButton
    Me.rbNow = New System.Windows.Forms.RadioButton
    Me.rbOverwriteNever = New System.Windows.Forms.RadioButton
    Me.rbOverwriteAlways = New System.Windows.Forms.RadioButton
    Me.rbOverwriteOnlyWhenOlder = New System.Windows.Forms.RadioButton
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.GroupBox2 = New System.Windows.Forms.GroupBox
    Me.GroupBox3 = New System.Windows.Forms.GroupBox
    Me.GroupBox4 = New System.Windows.Forms.GroupBox
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox3.SuspendLayout()
    Me.GroupBox4.SuspendLayout()
    Me.SuspendLayout()
    '
    'btnOK
    '
    Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnOK.Location = New System.Drawing.Point(369, 18)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(75, 23)
    Me.btnOK.TabIndex = 0
    Me.btnOK.Text = "OK"
    Me.btnOK.UseVisualStyleBackColor = True
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnCancel.Location = New System.Drawing.Point(369, 47)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(75, 23)
    Me.btnCancel.TabIndex = 1
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'cboContactTargetDateField
    '
    Me.cboContactTargetDateField.CustomTableName = Nothing
    Me.cboContactTargetDateField.DisplayMember = "DisplayName"
    Me.cboContactTargetDateField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboContactTargetDateField.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cboContactTargetDateField.FormattingEnabled = True
    Me.cboContactTargetDateField.HideReadonly = False
    Me.cboContactTargetDateField.Location = New System.Drawing.Point(107, 27)
    Me.cboContactTargetDateField.Name = "cboContactTargetDateField"
    Me.cboContactTargetDateField.ShowAnnualEventFields = False
    Me.cboContactTargetDateField.ShowCalculatedFields = False
    Me.cboContactTargetDateField.ShowCharacterFields = False
    Me.cboContactTargetDateField.ShowCurrencyFields = False
    Me.cboContactTargetDateField.ShowDateFields = True
    Me.cboContactTargetDateField.ShowDateTimeFields = True
    Me.cboContactTargetDateField.ShowDecimalFields = False
    Me.cboContactTargetDateField.ShowDropDownFieldsOnly = False
    Me.cboContactTargetDateField.ShowEMailFields = False
    Me.cboContactTargetDateField.ShowInitialCapsFields = False
    Me.cboContactTargetDateField.ShowLowercaseFields = False
    Me.cboContactTargetDateField.ShowMemoFields = False
    Me.cboContactTargetDateField.ShowNumberFields = False
    Me.cboContactTargetDateField.ShowPhoneFields = False
    Me.cboContactTargetDateField.ShowPictureFields = False
    Me.cboContactTargetDateField.ShowRecordManagerField = False
    Me.cboContactTargetDateField.ShowTimeFields = False
    Me.cboContactTargetDateField.ShowUppercaseFields = False
    Me.cboContactTargetDateField.ShowURLFields = False
    Me.cboContactTargetDateField.ShowWithoutDropDownFieldsOnly = False
    Me.cboContactTargetDateField.ShowYesNoFields = False
    Me.cboContactTargetDateField.Size = New System.Drawing.Size(180, 21)
    Me.cboContactTargetDateField.Sorted = True
    Me.cboContactTargetDateField.TabIndex = 2
    Me.cboContactTargetDateField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
    '
    'cboHistoryType
    '
    Me.cboHistoryType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboHistoryType.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cboHistoryType.FormattingEnabled = True
    Me.cboHistoryType.Location = New System.Drawing.Point(20, 25)
    Me.cboHistoryType.Name = "cboHistoryType"
    Me.cboHistoryType.Size = New System.Drawing.Size(267, 21)
    Me.cboHistoryType.TabIndex = 4
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(34, 326)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(0, 13)
    Me.Label8.TabIndex = 16
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(31, 111)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(64, 13)
    Me.Label7.TabIndex = 15
    Me.Label7.Text = "Opportunity:"
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(31, 84)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(39, 13)
    Me.Label6.TabIndex = 14
    Me.Label6.Text = "Group:"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(31, 57)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(54, 13)
    Me.Label5.TabIndex = 13
    Me.Label5.Text = "Company:"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(31, 30)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(47, 13)
    Me.Label4.TabIndex = 12
    Me.Label4.Text = "Contact:"
    '
    'cboOppTargetDateField
    '
    Me.cboOppTargetDateField.CustomTableName = Nothing
    Me.cboOppTargetDateField.DisplayMember = "DisplayName"
    Me.cboOppTargetDateField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboOppTargetDateField.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cboOppTargetDateField.FormattingEnabled = True
    Me.cboOppTargetDateField.HideReadonly = False
    Me.cboOppTargetDateField.Location = New System.Drawing.Point(107, 108)
    Me.cboOppTargetDateField.Name = "cboOppTargetDateField"
    Me.cboOppTargetDateField.ShowAnnualEventFields = False
    Me.cboOppTargetDateField.ShowCalculatedFields = False
    Me.cboOppTargetDateField.ShowCharacterFields = False
    Me.cboOppTargetDateField.ShowCurrencyFields = False
    Me.cboOppTargetDateField.ShowDateFields = True
    Me.cboOppTargetDateField.ShowDateTimeFields = True
    Me.cboOppTargetDateField.ShowDecimalFields = False
    Me.cboOppTargetDateField.ShowDropDownFieldsOnly = False
    Me.cboOppTargetDateField.ShowEMailFields = False
    Me.cboOppTargetDateField.ShowInitialCapsFields = False
    Me.cboOppTargetDateField.ShowLowercaseFields = False
    Me.cboOppTargetDateField.ShowMemoFields = False
    Me.cboOppTargetDateField.ShowNumberFields = False
    Me.cboOppTargetDateField.ShowPhoneFields = False
    Me.cboOppTargetDateField.ShowPictureFields = False
    Me.cboOppTargetDateField.ShowRecordManagerField = False
    Me.cboOppTargetDateField.ShowTimeFields = False
    Me.cboOppTargetDateField.ShowUppercaseFields = False
    Me.cboOppTargetDateField.ShowURLFields = False
    Me.cboOppTargetDateField.ShowWithoutDropDownFieldsOnly = False
    Me.cboOppTargetDateField.ShowYesNoFields = False
    Me.cboOppTargetDateField.Size = New System.Drawing.Size(180, 21)
    Me.cboOppTargetDateField.Sorted = True
    Me.cboOppTargetDateField.TabIndex = 11
    Me.cboOppTargetDateField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Opportunity
    '
    'cboGroupTargetDateField
    '
    Me.cboGroupTargetDateField.CustomTableName = Nothing
    Me.cboGroupTargetDateField.DisplayMember = "DisplayName"
    Me.cboGroupTargetDateField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboGroupTargetDateField.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cboGroupTargetDateField.FormattingEnabled = True
    Me.cboGroupTargetDateField.HideReadonly = False
    Me.cboGroupTargetDateField.Location = New System.Drawing.Point(107, 81)
    Me.cboGroupTargetDateField.Name = "cboGroupTargetDateField"
    Me.cboGroupTargetDateField.ShowAnnualEventFields = False
    Me.cboGroupTargetDateField.ShowCalculatedFields = False
    Me.cboGroupTargetDateField.ShowCharacterFields = False
    Me.cboGroupTargetDateField.ShowCurrencyFields = False
    Me.cboGroupTargetDateField.ShowDateFields = True
    Me.cboGroupTargetDateField.ShowDateTimeFields = True
    Me.cboGroupTargetDateField.ShowDecimalFields = False
    Me.cboGroupTargetDateField.ShowDropDownFieldsOnly = False
    Me.cboGroupTargetDateField.ShowEMailFields = False
    Me.cboGroupTargetDateField.ShowInitialCapsFields = False
    Me.cboGroupTargetDateField.ShowLowercaseFields = False
    Me.cboGroupTargetDateField.ShowMemoFields = False
    Me.cboGroupTargetDateField.ShowNumberFields = False
    Me.cboGroupTargetDateField.ShowPhoneFields = False
    Me.cboGroupTargetDateField.ShowPictureFields = False
    Me.cboGroupTargetDateField.ShowRecordManagerField = False
    Me.cboGroupTargetDateField.ShowTimeFields = False
    Me.cboGroupTargetDateField.ShowUppercaseFields = False
    Me.cboGroupTargetDateField.ShowURLFields = False
    Me.cboGroupTargetDateField.ShowWithoutDropDownFieldsOnly = False
    Me.cboGroupTargetDateField.ShowYesNoFields = False
    Me.cboGroupTargetDateField.Size = New System.Drawing.Size(180, 21)
    Me.cboGroupTargetDateField.Sorted = True
    Me.cboGroupTargetDateField.TabIndex = 10
    Me.cboGroupTargetDateField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Group
    '
    'cboCompanyTargetDateField
    '
    Me.cboCompanyTargetDateField.CustomTableName = Nothing
    Me.cboCompanyTargetDateField.DisplayMember = "DisplayName"
    Me.cboCompanyTargetDateField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboCompanyTargetDateField.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cboCompanyTargetDateField.FormattingEnabled = True
    Me.cboCompanyTargetDateField.HideReadonly = False
    Me.cboCompanyTargetDateField.Location = New System.Drawing.Point(107, 54)
    Me.cboCompanyTargetDateField.Name = "cboCompanyTargetDateField"
    Me.cboCompanyTargetDateField.ShowAnnualEventFields = False
    Me.cboCompanyTargetDateField.ShowCalculatedFields = False
    Me.cboCompanyTargetDateField.ShowCharacterFields = False
    Me.cboCompanyTargetDateField.ShowCurrencyFields = False
    Me.cboCompanyTargetDateField.ShowDateFields = True
    Me.cboCompanyTargetDateField.ShowDateTimeFields = True
    Me.cboCompanyTargetDateField.ShowDecimalFields = False
    Me.cboCompanyTargetDateField.ShowDropDownFieldsOnly = False
    Me.cboCompanyTargetDateField.ShowEMailFields = False
    Me.cboCompanyTargetDateField.ShowInitialCapsFields = False
    Me.cboCompanyTargetDateField.ShowLowercaseFields = False
    Me.cboCompanyTargetDateField.ShowMemoFields = False
    Me.cboCompanyTargetDateField.ShowNumberFields = False
    Me.cboCompanyTargetDateField.ShowPhoneFields = False
    Me.cboCompanyTargetDateField.ShowPictureFields = False
    Me.cboCompanyTargetDateField.ShowRecordManagerField = False
    Me.cboCompanyTargetDateField.ShowTimeFields = False
    Me.cboCompanyTargetDateField.ShowUppercaseFields = False
    Me.cboCompanyTargetDateField.ShowURLFields = False
    Me.cboCompanyTargetDateField.ShowWithoutDropDownFieldsOnly = False
    Me.cboCompanyTargetDateField.ShowYesNoFields = False
    Me.cboCompanyTargetDateField.Size = New System.Drawing.Size(180, 21)
    Me.cboCompanyTargetDateField.Sorted = True
    Me.cboCompanyTargetDateField.TabIndex = 9
    Me.cboCompanyTargetDateField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Company
    '
    'chkDisableTarget
    '
    Me.chkDisableTarget.AutoSize = True
    Me.chkDisableTarget.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.chkDisableTarget.Location = New System.Drawing.Point(34, 137)
    Me.chkDisableTarget.Name = "chkDisableTarget"
    Me.chkDisableTarget.Size = New System.Drawing.Size(226, 18)
    Me.chkDisableTarget.TabIndex = 8
    Me.chkDisableTarget.Text = "Disable them (No manual editing allowed)"
    Me.chkDisableTarget.UseVisualStyleBackColor = True
    '
    'rbActivityClearedDate
    '
    Me.rbActivityClearedDate.AutoSize = True
    Me.rbActivityClearedDate.Checked = True
    Me.rbActivityClearedDate.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.rbActivityClearedDate.Location = New System.Drawing.Point(25, 25)
    Me.rbActivityClearedDate.Name = "rbActivityClearedDate"
    Me.rbActivityClearedDate.Size = New System.Drawing.Size(130, 18)
    Me.rbActivityClearedDate.TabIndex = 6
    Me.rbActivityClearedDate.TabStop = True
    Me.rbActivityClearedDate.Text = "Activity Cleared Date"
    Me.rbActivityClearedDate.UseVisualStyleBackColor = True
    '
    'rbNow
    '
    Me.rbNow.AutoSize = True
    Me.rbNow.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.rbNow.Location = New System.Drawing.Point(25, 48)
    Me.rbNow.Name = "rbNow"
    Me.rbNow.Size = New System.Drawing.Size(183, 18)
    Me.rbNow.TabIndex = 7
    Me.rbNow.Text = "Date the User clears the Activity"
    Me.rbNow.UseVisualStyleBackColor = True
    '
    'rbOverwriteNever
    '
    Me.rbOverwriteNever.AutoSize = True
    Me.rbOverwriteNever.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.rbOverwriteNever.Location = New System.Drawing.Point(23, 25)
    Me.rbOverwriteNever.Name = "rbOverwriteNever"
    Me.rbOverwriteNever.Size = New System.Drawing.Size(108, 18)
    Me.rbOverwriteNever.TabIndex = 19
    Me.rbOverwriteNever.Text = "Never Overwrite"
    Me.rbOverwriteNever.UseVisualStyleBackColor = True
    '
    'rbOverwriteAlways
    '
    Me.rbOverwriteAlways.AutoSize = True
    Me.rbOverwriteAlways.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.rbOverwriteAlways.Location = New System.Drawing.Point(23, 71)
    Me.rbOverwriteAlways.Name = "rbOverwriteAlways"
    Me.rbOverwriteAlways.Size = New System.Drawing.Size(64, 18)
    Me.rbOverwriteAlways.TabIndex = 18
    Me.rbOverwriteAlways.Text = "Always"
    Me.rbOverwriteAlways.UseVisualStyleBackColor = True
    '
    'rbOverwriteOnlyWhenOlder
    '
    Me.rbOverwriteOnlyWhenOlder.AutoSize = True
    Me.rbOverwriteOnlyWhenOlder.Checked = True
    Me.rbOverwriteOnlyWhenOlder.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.rbOverwriteOnlyWhenOlder.Location = New System.Drawing.Point(23, 48)
    Me.rbOverwriteOnlyWhenOlder.Name = "rbOverwriteOnlyWhenOlder"
    Me.rbOverwriteOnlyWhenOlder.Size = New System.Drawing.Size(186, 18)
    Me.rbOverwriteOnlyWhenOlder.TabIndex = 17
    Me.rbOverwriteOnlyWhenOlder.TabStop = True
    Me.rbOverwriteOnlyWhenOlder.Text = "Only if New Date is More Recent"
    Me.rbOverwriteOnlyWhenOlder.UseVisualStyleBackColor = True
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.cboHistoryType)
    Me.GroupBox1.Location = New System.Drawing.Point(22, 18)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(326, 60)
    Me.GroupBox1.TabIndex = 22
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "When Clearing an Activity with the following Result:"
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.cboOppTargetDateField)
    Me.GroupBox2.Controls.Add(Me.chkDisableTarget)
    Me.GroupBox2.Controls.Add(Me.cboCompanyTargetDateField)
    Me.GroupBox2.Controls.Add(Me.cboContactTargetDateField)
    Me.GroupBox2.Controls.Add(Me.Label7)
    Me.GroupBox2.Controls.Add(Me.cboGroupTargetDateField)
    Me.GroupBox2.Controls.Add(Me.Label4)
    Me.GroupBox2.Controls.Add(Me.Label6)
    Me.GroupBox2.Controls.Add(Me.Label5)
    Me.GroupBox2.Location = New System.Drawing.Point(22, 85)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(326, 171)
    Me.GroupBox2.TabIndex = 23
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Update these Date Fields:"
    '
    'GroupBox3
    '
    Me.GroupBox3.Controls.Add(Me.rbOverwriteNever)
    Me.GroupBox3.Controls.Add(Me.rbOverwriteOnlyWhenOlder)
    Me.GroupBox3.Controls.Add(Me.rbOverwriteAlways)
    Me.GroupBox3.Location = New System.Drawing.Point(22, 349)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Size = New System.Drawing.Size(329, 100)
    Me.GroupBox3.TabIndex = 24
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "When the Date Field already contains a date:"
    '
    'GroupBox4
    '
    Me.GroupBox4.Controls.Add(Me.rbActivityClearedDate)
    Me.GroupBox4.Controls.Add(Me.rbNow)
    Me.GroupBox4.Location = New System.Drawing.Point(22, 263)
    Me.GroupBox4.Name = "GroupBox4"
    Me.GroupBox4.Size = New System.Drawing.Size(329, 79)
    Me.GroupBox4.TabIndex = 25
    Me.GroupBox4.TabStop = False
    Me.GroupBox4.Text = "With the:"
    '
    'frmSchemeLogic
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(456, 462)
    Me.Controls.Add(Me.GroupBox4)
    Me.Controls.Add(Me.GroupBox3)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.Label8)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.GroupBox2)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmSchemeLogic"
    Me.ShowIcon = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Automation Scheme"
    Me.GroupBox1.ResumeLayout(False)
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
  Friend WithEvents cboContactTargetDateField As Fenmelix.ACTExpo.Controls.CboACTFields
  Friend WithEvents cboHistoryType As System.Windows.Forms.ComboBox
  Friend WithEvents chkDisableTarget As System.Windows.Forms.CheckBox
  Friend WithEvents rbNow As System.Windows.Forms.RadioButton
  Friend WithEvents rbActivityClearedDate As System.Windows.Forms.RadioButton
  Friend WithEvents cboOppTargetDateField As Fenmelix.ACTExpo.Controls.CboACTFields
  Friend WithEvents cboGroupTargetDateField As Fenmelix.ACTExpo.Controls.CboACTFields
  Friend WithEvents cboCompanyTargetDateField As Fenmelix.ACTExpo.Controls.CboACTFields
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents rbOverwriteNever As System.Windows.Forms.RadioButton
  Friend WithEvents rbOverwriteAlways As System.Windows.Forms.RadioButton
  Friend WithEvents rbOverwriteOnlyWhenOlder As System.Windows.Forms.RadioButton
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
End Class
