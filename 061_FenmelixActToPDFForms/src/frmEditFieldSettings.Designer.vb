<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditFieldSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditFieldSettings))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPDFFieldName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPDFFieldType = New System.Windows.Forms.TextBox()
        Me.cboActFieldType = New System.Windows.Forms.ComboBox()
        Me.CboACTFields1 = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.rbActField = New System.Windows.Forms.RadioButton()
        Me.rbFunction = New System.Windows.Forms.RadioButton()
        Me.cboFunction = New System.Windows.Forms.ComboBox()
        Me.rbNotMapped = New System.Windows.Forms.RadioButton()
        Me.cboIndex = New System.Windows.Forms.ComboBox()
        Me.cboProductFields = New System.Windows.Forms.ComboBox()
        Me.rbMyRecord = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CboACTFields2 = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.cboMyRecordType = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(581, 45)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(581, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "PDF Field Name:"
        '
        'txtPDFFieldName
        '
        Me.txtPDFFieldName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPDFFieldName.Location = New System.Drawing.Point(25, 33)
        Me.txtPDFFieldName.Name = "txtPDFFieldName"
        Me.txtPDFFieldName.ReadOnly = True
        Me.txtPDFFieldName.Size = New System.Drawing.Size(528, 20)
        Me.txtPDFFieldName.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "PDF Field Type:"
        '
        'txtPDFFieldType
        '
        Me.txtPDFFieldType.Location = New System.Drawing.Point(25, 85)
        Me.txtPDFFieldType.Name = "txtPDFFieldType"
        Me.txtPDFFieldType.ReadOnly = True
        Me.txtPDFFieldType.Size = New System.Drawing.Size(180, 20)
        Me.txtPDFFieldType.TabIndex = 9
        '
        'cboActFieldType
        '
        Me.cboActFieldType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActFieldType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboActFieldType.FormattingEnabled = True
        Me.cboActFieldType.Items.AddRange(New Object() {"Contact", "Company", "Group", "Opportunity", "Product"})
        Me.cboActFieldType.Location = New System.Drawing.Point(201, 89)
        Me.cboActFieldType.Name = "cboActFieldType"
        Me.cboActFieldType.Size = New System.Drawing.Size(123, 21)
        Me.cboActFieldType.TabIndex = 11
        '
        'CboACTFields1
        '
        Me.CboACTFields1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboACTFields1.CustomTableName = Nothing
        Me.CboACTFields1.DisplayMember = "DisplayName"
        Me.CboACTFields1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTFields1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CboACTFields1.FormattingEnabled = True
        Me.CboACTFields1.HideReadonly = False
        Me.CboACTFields1.Location = New System.Drawing.Point(332, 89)
        Me.CboACTFields1.Name = "CboACTFields1"
        Me.CboACTFields1.ShowAnnualEventFields = True
        Me.CboACTFields1.ShowCalculatedFields = True
        Me.CboACTFields1.ShowCharacterFields = True
        Me.CboACTFields1.ShowCurrencyFields = True
        Me.CboACTFields1.ShowDateFields = True
        Me.CboACTFields1.ShowDateTimeFields = True
        Me.CboACTFields1.ShowDecimalFields = True
        Me.CboACTFields1.ShowDropDownFieldsOnly = False
        Me.CboACTFields1.ShowEMailFields = True
        Me.CboACTFields1.ShowInitialCapsFields = True
        Me.CboACTFields1.ShowLowercaseFields = True
        Me.CboACTFields1.ShowMemoFields = True
        Me.CboACTFields1.ShowNumberFields = True
        Me.CboACTFields1.ShowPhoneFields = True
        Me.CboACTFields1.ShowPictureFields = True
        Me.CboACTFields1.ShowRecordManagerField = False
        Me.CboACTFields1.ShowTimeFields = True
        Me.CboACTFields1.ShowUppercaseFields = True
        Me.CboACTFields1.ShowURLFields = True
        Me.CboACTFields1.ShowWithoutDropDownFieldsOnly = False
        Me.CboACTFields1.ShowYesNoFields = True
        Me.CboACTFields1.Size = New System.Drawing.Size(229, 21)
        Me.CboACTFields1.Sorted = True
        Me.CboACTFields1.TabIndex = 12
        Me.CboACTFields1.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
        '
        'rbActField
        '
        Me.rbActField.AutoSize = True
        Me.rbActField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbActField.Location = New System.Drawing.Point(24, 93)
        Me.rbActField.Name = "rbActField"
        Me.rbActField.Size = New System.Drawing.Size(144, 18)
        Me.rbActField.TabIndex = 14
        Me.rbActField.Text = "Mapped to an Act! Field"
        Me.rbActField.UseVisualStyleBackColor = True
        '
        'rbFunction
        '
        Me.rbFunction.AutoSize = True
        Me.rbFunction.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbFunction.Location = New System.Drawing.Point(24, 62)
        Me.rbFunction.Name = "rbFunction"
        Me.rbFunction.Size = New System.Drawing.Size(132, 18)
        Me.rbFunction.TabIndex = 15
        Me.rbFunction.Text = "Mapped to a Variable"
        Me.rbFunction.UseVisualStyleBackColor = True
        '
        'cboFunction
        '
        Me.cboFunction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFunction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFunction.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboFunction.FormattingEnabled = True
        Me.cboFunction.Items.AddRange(New Object() {"AutoNumber", "Current Date", "Current Time"})
        Me.cboFunction.Location = New System.Drawing.Point(201, 58)
        Me.cboFunction.Name = "cboFunction"
        Me.cboFunction.Size = New System.Drawing.Size(123, 21)
        Me.cboFunction.TabIndex = 16
        '
        'rbNotMapped
        '
        Me.rbNotMapped.AutoSize = True
        Me.rbNotMapped.Checked = True
        Me.rbNotMapped.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbNotMapped.Location = New System.Drawing.Point(24, 31)
        Me.rbNotMapped.Name = "rbNotMapped"
        Me.rbNotMapped.Size = New System.Drawing.Size(90, 18)
        Me.rbNotMapped.TabIndex = 17
        Me.rbNotMapped.TabStop = True
        Me.rbNotMapped.Text = "Not Mapped"
        Me.rbNotMapped.UseVisualStyleBackColor = True
        '
        'cboIndex
        '
        Me.cboIndex.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIndex.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboIndex.FormattingEnabled = True
        Me.cboIndex.Location = New System.Drawing.Point(567, 89)
        Me.cboIndex.Name = "cboIndex"
        Me.cboIndex.Size = New System.Drawing.Size(40, 21)
        Me.cboIndex.TabIndex = 18
        Me.cboIndex.Visible = False
        '
        'cboProductFields
        '
        Me.cboProductFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProductFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProductFields.FormattingEnabled = True
        Me.cboProductFields.Location = New System.Drawing.Point(332, 89)
        Me.cboProductFields.Name = "cboProductFields"
        Me.cboProductFields.Size = New System.Drawing.Size(229, 21)
        Me.cboProductFields.TabIndex = 19
        '
        'rbMyRecord
        '
        Me.rbMyRecord.AutoSize = True
        Me.rbMyRecord.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbMyRecord.Location = New System.Drawing.Point(24, 124)
        Me.rbMyRecord.Name = "rbMyRecord"
        Me.rbMyRecord.Size = New System.Drawing.Size(171, 18)
        Me.rbMyRecord.TabIndex = 20
        Me.rbMyRecord.Text = "Mapped to a My Record Field"
        Me.rbMyRecord.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.CboACTFields2)
        Me.GroupBox1.Controls.Add(Me.cboMyRecordType)
        Me.GroupBox1.Controls.Add(Me.rbMyRecord)
        Me.GroupBox1.Controls.Add(Me.cboIndex)
        Me.GroupBox1.Controls.Add(Me.rbNotMapped)
        Me.GroupBox1.Controls.Add(Me.cboFunction)
        Me.GroupBox1.Controls.Add(Me.rbFunction)
        Me.GroupBox1.Controls.Add(Me.rbActField)
        Me.GroupBox1.Controls.Add(Me.CboACTFields1)
        Me.GroupBox1.Controls.Add(Me.cboActFieldType)
        Me.GroupBox1.Controls.Add(Me.cboProductFields)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 124)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(631, 166)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Map:"
        '
        'CboACTFields2
        '
        Me.CboACTFields2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboACTFields2.CustomTableName = Nothing
        Me.CboACTFields2.DisplayMember = "DisplayName"
        Me.CboACTFields2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTFields2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CboACTFields2.FormattingEnabled = True
        Me.CboACTFields2.HideReadonly = False
        Me.CboACTFields2.Location = New System.Drawing.Point(332, 123)
        Me.CboACTFields2.Name = "CboACTFields2"
        Me.CboACTFields2.ShowAnnualEventFields = True
        Me.CboACTFields2.ShowCalculatedFields = True
        Me.CboACTFields2.ShowCharacterFields = True
        Me.CboACTFields2.ShowCurrencyFields = True
        Me.CboACTFields2.ShowDateFields = True
        Me.CboACTFields2.ShowDateTimeFields = True
        Me.CboACTFields2.ShowDecimalFields = True
        Me.CboACTFields2.ShowDropDownFieldsOnly = False
        Me.CboACTFields2.ShowEMailFields = True
        Me.CboACTFields2.ShowInitialCapsFields = True
        Me.CboACTFields2.ShowLowercaseFields = True
        Me.CboACTFields2.ShowMemoFields = True
        Me.CboACTFields2.ShowNumberFields = True
        Me.CboACTFields2.ShowPhoneFields = True
        Me.CboACTFields2.ShowPictureFields = True
        Me.CboACTFields2.ShowRecordManagerField = False
        Me.CboACTFields2.ShowTimeFields = True
        Me.CboACTFields2.ShowUppercaseFields = True
        Me.CboACTFields2.ShowURLFields = True
        Me.CboACTFields2.ShowWithoutDropDownFieldsOnly = False
        Me.CboACTFields2.ShowYesNoFields = True
        Me.CboACTFields2.Size = New System.Drawing.Size(229, 21)
        Me.CboACTFields2.Sorted = True
        Me.CboACTFields2.TabIndex = 22
        Me.CboACTFields2.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
        '
        'cboMyRecordType
        '
        Me.cboMyRecordType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMyRecordType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMyRecordType.FormattingEnabled = True
        Me.cboMyRecordType.Items.AddRange(New Object() {"Contact", "Company"})
        Me.cboMyRecordType.Location = New System.Drawing.Point(201, 123)
        Me.cboMyRecordType.Name = "cboMyRecordType"
        Me.cboMyRecordType.Size = New System.Drawing.Size(123, 21)
        Me.cboMyRecordType.TabIndex = 21
        '
        'frmEditFieldSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(683, 309)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtPDFFieldType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPDFFieldName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(535, 336)
        Me.Name = "frmEditFieldSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Edit Field Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPDFFieldName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPDFFieldType As System.Windows.Forms.TextBox
    Friend WithEvents cboActFieldType As System.Windows.Forms.ComboBox
    Friend WithEvents CboACTFields1 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents rbActField As System.Windows.Forms.RadioButton
    Friend WithEvents rbFunction As System.Windows.Forms.RadioButton
    Friend WithEvents cboFunction As System.Windows.Forms.ComboBox
    Friend WithEvents rbNotMapped As System.Windows.Forms.RadioButton
    Friend WithEvents cboIndex As System.Windows.Forms.ComboBox
    Friend WithEvents cboProductFields As System.Windows.Forms.ComboBox
    Friend WithEvents rbMyRecord As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CboACTFields2 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents cboMyRecordType As System.Windows.Forms.ComboBox
End Class
