<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTemplateSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTemplateSettings))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtReplacementCharacter = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnEditor = New System.Windows.Forms.Button()
        Me.txtNamingConvention = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbDocumentFile = New System.Windows.Forms.RadioButton()
        Me.rbHistoryShortcut = New System.Windows.Forms.RadioButton()
        Me.rbHistoryFile = New System.Windows.Forms.RadioButton()
        Me.rbDocumentShortcut = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboFileFormat = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboAutoNumber = New System.Windows.Forms.ComboBox()
        Me.chkDeleteBlankLines = New System.Windows.Forms.CheckBox()
        Me.lbTemplateName = New System.Windows.Forms.Label()
        Me.cboAutonumberTransferField = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.chkSaveAutoNumber = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtReplacementCharacter)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.btnEditor)
        Me.GroupBox1.Controls.Add(Me.txtNamingConvention)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(12, 51)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(382, 145)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Merged Document Naming Convention:"
        '
        'txtReplacementCharacter
        '
        Me.txtReplacementCharacter.Location = New System.Drawing.Point(169, 112)
        Me.txtReplacementCharacter.Name = "txtReplacementCharacter"
        Me.txtReplacementCharacter.Size = New System.Drawing.Size(31, 20)
        Me.txtReplacementCharacter.TabIndex = 11
        Me.txtReplacementCharacter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(208, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 37)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Leave blank to just skip illegal characters"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(15, 115)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(154, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Replace illegal characters with:"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(14, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(319, 45)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Ex: [TemplateName]-[Company] will add the company name to the template name. Docum" & _
    "ents are automatically incremented if another document with the same name exists" & _
    "."
        '
        'btnEditor
        '
        Me.btnEditor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditor.Location = New System.Drawing.Point(327, 30)
        Me.btnEditor.Name = "btnEditor"
        Me.btnEditor.Size = New System.Drawing.Size(42, 20)
        Me.btnEditor.TabIndex = 7
        Me.btnEditor.Text = "Edit..."
        '
        'txtNamingConvention
        '
        Me.txtNamingConvention.Location = New System.Drawing.Point(17, 29)
        Me.txtNamingConvention.Name = "txtNamingConvention"
        Me.txtNamingConvention.Size = New System.Drawing.Size(307, 20)
        Me.txtNamingConvention.TabIndex = 6
        Me.txtNamingConvention.Text = "[TemplateName]"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Template:"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(421, 48)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 24)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(421, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(74, 24)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbDocumentFile)
        Me.GroupBox2.Controls.Add(Me.rbHistoryShortcut)
        Me.GroupBox2.Controls.Add(Me.rbHistoryFile)
        Me.GroupBox2.Controls.Add(Me.rbDocumentShortcut)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(12, 218)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(382, 120)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "When attaching to the current record, attach to the:"
        '
        'rbDocumentFile
        '
        Me.rbDocumentFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDocumentFile.Location = New System.Drawing.Point(37, 69)
        Me.rbDocumentFile.Name = "rbDocumentFile"
        Me.rbDocumentFile.Size = New System.Drawing.Size(146, 16)
        Me.rbDocumentFile.TabIndex = 3
        Me.rbDocumentFile.Text = "Documents Tab as a File"
        '
        'rbHistoryShortcut
        '
        Me.rbHistoryShortcut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbHistoryShortcut.Location = New System.Drawing.Point(37, 44)
        Me.rbHistoryShortcut.Name = "rbHistoryShortcut"
        Me.rbHistoryShortcut.Size = New System.Drawing.Size(165, 17)
        Me.rbHistoryShortcut.TabIndex = 2
        Me.rbHistoryShortcut.Text = "History tab as a Shortcut"
        '
        'rbHistoryFile
        '
        Me.rbHistoryFile.Checked = True
        Me.rbHistoryFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbHistoryFile.Location = New System.Drawing.Point(37, 21)
        Me.rbHistoryFile.Name = "rbHistoryFile"
        Me.rbHistoryFile.Size = New System.Drawing.Size(165, 17)
        Me.rbHistoryFile.TabIndex = 1
        Me.rbHistoryFile.TabStop = True
        Me.rbHistoryFile.Text = "History tab as a File"
        '
        'rbDocumentShortcut
        '
        Me.rbDocumentShortcut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDocumentShortcut.Location = New System.Drawing.Point(37, 93)
        Me.rbDocumentShortcut.Name = "rbDocumentShortcut"
        Me.rbDocumentShortcut.Size = New System.Drawing.Size(184, 16)
        Me.rbDocumentShortcut.TabIndex = 0
        Me.rbDocumentShortcut.Text = "Documents Tab as a Shortcut"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkSaveAutoNumber)
        Me.GroupBox3.Controls.Add(Me.cboAutonumberTransferField)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.cboFileFormat)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.cboAutoNumber)
        Me.GroupBox3.Controls.Add(Me.chkDeleteBlankLines)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(12, 350)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(382, 211)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Other Settings:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Default File Format:"
        '
        'cboFileFormat
        '
        Me.cboFileFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFileFormat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboFileFormat.FormattingEnabled = True
        Me.cboFileFormat.Items.AddRange(New Object() {"", "Excel", "PDF"})
        Me.cboFileFormat.Location = New System.Drawing.Point(18, 78)
        Me.cboFileFormat.Name = "cboFileFormat"
        Me.cboFileFormat.Size = New System.Drawing.Size(287, 21)
        Me.cboFileFormat.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Default AutoNumber:"
        '
        'cboAutoNumber
        '
        Me.cboAutoNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboAutoNumber.FormattingEnabled = True
        Me.cboAutoNumber.Location = New System.Drawing.Point(17, 130)
        Me.cboAutoNumber.Name = "cboAutoNumber"
        Me.cboAutoNumber.Size = New System.Drawing.Size(287, 21)
        Me.cboAutoNumber.TabIndex = 1
        '
        'chkDeleteBlankLines
        '
        Me.chkDeleteBlankLines.AutoSize = True
        Me.chkDeleteBlankLines.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDeleteBlankLines.Location = New System.Drawing.Point(17, 30)
        Me.chkDeleteBlankLines.Name = "chkDeleteBlankLines"
        Me.chkDeleteBlankLines.Size = New System.Drawing.Size(241, 18)
        Me.chkDeleteBlankLines.TabIndex = 0
        Me.chkDeleteBlankLines.Text = "Delete Empty Opportunity and Product Lines"
        Me.chkDeleteBlankLines.UseVisualStyleBackColor = True
        '
        'lbTemplateName
        '
        Me.lbTemplateName.AutoSize = True
        Me.lbTemplateName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTemplateName.Location = New System.Drawing.Point(88, 18)
        Me.lbTemplateName.Name = "lbTemplateName"
        Me.lbTemplateName.Size = New System.Drawing.Size(91, 13)
        Me.lbTemplateName.TabIndex = 1
        Me.lbTemplateName.Text = "TemplateName"
        '
        'cboAutonumberTransferField
        '
        Me.cboAutonumberTransferField.CustomTableName = Nothing
        Me.cboAutonumberTransferField.DisplayMember = "DisplayName"
        Me.cboAutonumberTransferField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutonumberTransferField.FormattingEnabled = True
        Me.cboAutonumberTransferField.HideReadonly = False
        Me.cboAutonumberTransferField.Location = New System.Drawing.Point(31, 182)
        Me.cboAutonumberTransferField.Name = "cboAutonumberTransferField"
        Me.cboAutonumberTransferField.ShowAnnualEventFields = False
        Me.cboAutonumberTransferField.ShowCalculatedFields = False
        Me.cboAutonumberTransferField.ShowCharacterFields = True
        Me.cboAutonumberTransferField.ShowCurrencyFields = False
        Me.cboAutonumberTransferField.ShowDateFields = False
        Me.cboAutonumberTransferField.ShowDateTimeFields = False
        Me.cboAutonumberTransferField.ShowDecimalFields = False
        Me.cboAutonumberTransferField.ShowDropDownFieldsOnly = False
        Me.cboAutonumberTransferField.ShowEMailFields = False
        Me.cboAutonumberTransferField.ShowInitialCapsFields = True
        Me.cboAutonumberTransferField.ShowLowercaseFields = True
        Me.cboAutonumberTransferField.ShowMemoFields = True
        Me.cboAutonumberTransferField.ShowNumberFields = True
        Me.cboAutonumberTransferField.ShowPhoneFields = False
        Me.cboAutonumberTransferField.ShowPictureFields = False
        Me.cboAutonumberTransferField.ShowRecordManagerField = False
        Me.cboAutonumberTransferField.ShowTimeFields = False
        Me.cboAutonumberTransferField.ShowUppercaseFields = True
        Me.cboAutonumberTransferField.ShowURLFields = False
        Me.cboAutonumberTransferField.ShowWithoutDropDownFieldsOnly = False
        Me.cboAutonumberTransferField.ShowYesNoFields = False
        Me.cboAutonumberTransferField.Size = New System.Drawing.Size(274, 21)
        Me.cboAutonumberTransferField.Sorted = True
        Me.cboAutonumberTransferField.TabIndex = 27
        Me.cboAutonumberTransferField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Opportunity
        '
        'chkSaveAutoNumber
        '
        Me.chkSaveAutoNumber.AutoSize = True
        Me.chkSaveAutoNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSaveAutoNumber.Location = New System.Drawing.Point(17, 158)
        Me.chkSaveAutoNumber.Name = "chkSaveAutoNumber"
        Me.chkSaveAutoNumber.Size = New System.Drawing.Size(190, 18)
        Me.chkSaveAutoNumber.TabIndex = 28
        Me.chkSaveAutoNumber.Text = "Save the AutoNumber to this field"
        Me.chkSaveAutoNumber.UseVisualStyleBackColor = True
        '
        'frmTemplateSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 573)
        Me.Controls.Add(Me.lbTemplateName)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTemplateSettings"
        Me.Text = "Template Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnEditor As System.Windows.Forms.Button
    Friend WithEvents txtNamingConvention As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtReplacementCharacter As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbDocumentFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbHistoryShortcut As System.Windows.Forms.RadioButton
    Friend WithEvents rbHistoryFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbDocumentShortcut As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDeleteBlankLines As System.Windows.Forms.CheckBox
    Friend WithEvents lbTemplateName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboAutoNumber As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboFileFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cboAutonumberTransferField As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents chkSaveAutoNumber As System.Windows.Forms.CheckBox
End Class
