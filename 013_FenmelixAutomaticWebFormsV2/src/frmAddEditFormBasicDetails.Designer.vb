Partial Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddEditFormBasicDetails))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tcWizard = New System.Windows.Forms.TabControl()
        Me.P1_Start = New System.Windows.Forms.TabPage()
        Me.gbSecondaryRecords = New System.Windows.Forms.GroupBox()
        Me.lstSecondaryRecords = New System.Windows.Forms.CheckedListBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnCredentials = New System.Windows.Forms.Button()
        Me.rbPrivateAccess = New System.Windows.Forms.RadioButton()
        Me.rbPublicAccess = New System.Windows.Forms.RadioButton()
        Me.gbType = New System.Windows.Forms.GroupBox()
        Me.cboOtherTables = New System.Windows.Forms.ComboBox()
        Me.rbOther = New System.Windows.Forms.RadioButton()
        Me.rbOpportunity = New System.Windows.Forms.RadioButton()
        Me.rbGroup = New System.Windows.Forms.RadioButton()
        Me.rbCompany = New System.Windows.Forms.RadioButton()
        Me.rbContact = New System.Windows.Forms.RadioButton()
        Me.P3_Fields = New System.Windows.Forms.TabPage()
        Me.cboHiddenFields = New Fenmelix.ACTExpo.Controls.CboACTFieldsMultiTable()
        Me.lbAddingIsDisabled = New System.Windows.Forms.Label()
        Me.sltFields = New Fenmelix.ACTExpo.Controls.SelectComboNotSorted()
        Me.P4_FieldOptions = New System.Windows.Forms.TabPage()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dg = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuEditLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditValidationSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuResetLabels = New System.Windows.Forms.ToolStripMenuItem()
        Me.P5_TextOptions = New System.Windows.Forms.TabPage()
        Me.btnHTMLConsent3 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtConsent3 = New System.Windows.Forms.TextBox()
        Me.btnHTMLConsent2 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtConsent2 = New System.Windows.Forms.TextBox()
        Me.btnHTMLConsent = New System.Windows.Forms.Button()
        Me.btnHTMLIntro = New System.Windows.Forms.Button()
        Me.txtIntroduction = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSubmitText = New System.Windows.Forms.TextBox()
        Me.txtConsent = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.P6_NextPage = New System.Windows.Forms.TabPage()
        Me.btnURLOptions = New System.Windows.Forms.Button()
        Me.btnHTMLThankYou = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtThankYouMessage = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtReturnURLDescription = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtReturnURL = New System.Windows.Forms.TextBox()
        Me.P2_SubEntity = New System.Windows.Forms.TabPage()
        Me.gpRefField = New System.Windows.Forms.GroupBox()
        Me.txtLabelRefField = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboReferenceField = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.gpParentTable = New System.Windows.Forms.GroupBox()
        Me.rbParentOpportunity = New System.Windows.Forms.RadioButton()
        Me.rbParentGroup = New System.Windows.Forms.RadioButton()
        Me.rbParentCompany = New System.Windows.Forms.RadioButton()
        Me.rbParentContact = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSaveClose = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.lbDesc = New System.Windows.Forms.Label()
        Me.lbtitle = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tcWizard.SuspendLayout()
        Me.P1_Start.SuspendLayout()
        Me.gbSecondaryRecords.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.gbType.SuspendLayout()
        Me.P3_Fields.SuspendLayout()
        Me.P4_FieldOptions.SuspendLayout()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.P5_TextOptions.SuspendLayout()
        Me.P6_NextPage.SuspendLayout()
        Me.P2_SubEntity.SuspendLayout()
        Me.gpRefField.SuspendLayout()
        Me.gpParentTable.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(190, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Name of the form (30 characters max.):"
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.Location = New System.Drawing.Point(30, 47)
        Me.txtName.MaxLength = 30
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(290, 20)
        Me.txtName.TabIndex = 0
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(31, 47)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(404, 20)
        Me.txtTitle.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Form Title:"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(277, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Selected fields:"
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(31, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(156, 15)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Available fields:"
        '
        'tcWizard
        '
        Me.tcWizard.Controls.Add(Me.P1_Start)
        Me.tcWizard.Controls.Add(Me.P3_Fields)
        Me.tcWizard.Controls.Add(Me.P4_FieldOptions)
        Me.tcWizard.Controls.Add(Me.P5_TextOptions)
        Me.tcWizard.Controls.Add(Me.P6_NextPage)
        Me.tcWizard.Controls.Add(Me.P2_SubEntity)
        Me.tcWizard.Location = New System.Drawing.Point(-13, 38)
        Me.tcWizard.Name = "tcWizard"
        Me.tcWizard.SelectedIndex = 0
        Me.tcWizard.Size = New System.Drawing.Size(566, 359)
        Me.tcWizard.TabIndex = 7
        '
        'P1_Start
        '
        Me.P1_Start.BackColor = System.Drawing.SystemColors.Control
        Me.P1_Start.Controls.Add(Me.gbSecondaryRecords)
        Me.P1_Start.Controls.Add(Me.Label18)
        Me.P1_Start.Controls.Add(Me.GroupBox5)
        Me.P1_Start.Controls.Add(Me.gbType)
        Me.P1_Start.Controls.Add(Me.txtName)
        Me.P1_Start.Controls.Add(Me.Label1)
        Me.P1_Start.Location = New System.Drawing.Point(4, 22)
        Me.P1_Start.Name = "P1_Start"
        Me.P1_Start.Padding = New System.Windows.Forms.Padding(3)
        Me.P1_Start.Size = New System.Drawing.Size(558, 333)
        Me.P1_Start.TabIndex = 0
        Me.P1_Start.Text = "P5"
        '
        'gbSecondaryRecords
        '
        Me.gbSecondaryRecords.Controls.Add(Me.lstSecondaryRecords)
        Me.gbSecondaryRecords.Enabled = False
        Me.gbSecondaryRecords.Location = New System.Drawing.Point(287, 79)
        Me.gbSecondaryRecords.Name = "gbSecondaryRecords"
        Me.gbSecondaryRecords.Size = New System.Drawing.Size(247, 157)
        Me.gbSecondaryRecords.TabIndex = 12
        Me.gbSecondaryRecords.TabStop = False
        Me.gbSecondaryRecords.Text = "Secondary Records (Optional):"
        '
        'lstSecondaryRecords
        '
        Me.lstSecondaryRecords.BackColor = System.Drawing.SystemColors.Control
        Me.lstSecondaryRecords.CheckOnClick = True
        Me.lstSecondaryRecords.FormattingEnabled = True
        Me.lstSecondaryRecords.Location = New System.Drawing.Point(16, 19)
        Me.lstSecondaryRecords.Name = "lstSecondaryRecords"
        Me.lstSecondaryRecords.Size = New System.Drawing.Size(210, 124)
        Me.lstSecondaryRecords.TabIndex = 0
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Image = CType(resources.GetObject("Label18.Image"), System.Drawing.Image)
        Me.Label18.Location = New System.Drawing.Point(326, 45)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 25)
        Me.Label18.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.Label18, "The name is form management purposes only. It does not appear anywhere in the for" &
        "m itself.")
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnCredentials)
        Me.GroupBox5.Controls.Add(Me.rbPrivateAccess)
        Me.GroupBox5.Controls.Add(Me.rbPublicAccess)
        Me.GroupBox5.Location = New System.Drawing.Point(30, 242)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(504, 81)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Access Type:"
        '
        'btnCredentials
        '
        Me.btnCredentials.Enabled = False
        Me.btnCredentials.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCredentials.Location = New System.Drawing.Point(197, 43)
        Me.btnCredentials.Name = "btnCredentials"
        Me.btnCredentials.Size = New System.Drawing.Size(93, 23)
        Me.btnCredentials.TabIndex = 2
        Me.btnCredentials.Text = "Credentials..."
        Me.btnCredentials.UseVisualStyleBackColor = True
        '
        'rbPrivateAccess
        '
        Me.rbPrivateAccess.AutoSize = True
        Me.rbPrivateAccess.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbPrivateAccess.Location = New System.Drawing.Point(24, 46)
        Me.rbPrivateAccess.Name = "rbPrivateAccess"
        Me.rbPrivateAccess.Size = New System.Drawing.Size(161, 18)
        Me.rbPrivateAccess.TabIndex = 1
        Me.rbPrivateAccess.Text = "Private Form (requires login)"
        Me.rbPrivateAccess.UseVisualStyleBackColor = True
        '
        'rbPublicAccess
        '
        Me.rbPublicAccess.AutoSize = True
        Me.rbPublicAccess.Checked = True
        Me.rbPublicAccess.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbPublicAccess.Location = New System.Drawing.Point(24, 23)
        Me.rbPublicAccess.Name = "rbPublicAccess"
        Me.rbPublicAccess.Size = New System.Drawing.Size(86, 18)
        Me.rbPublicAccess.TabIndex = 0
        Me.rbPublicAccess.TabStop = True
        Me.rbPublicAccess.Text = "Public Form"
        Me.rbPublicAccess.UseVisualStyleBackColor = True
        '
        'gbType
        '
        Me.gbType.Controls.Add(Me.cboOtherTables)
        Me.gbType.Controls.Add(Me.rbOther)
        Me.gbType.Controls.Add(Me.rbOpportunity)
        Me.gbType.Controls.Add(Me.rbGroup)
        Me.gbType.Controls.Add(Me.rbCompany)
        Me.gbType.Controls.Add(Me.rbContact)
        Me.gbType.Location = New System.Drawing.Point(30, 79)
        Me.gbType.Name = "gbType"
        Me.gbType.Size = New System.Drawing.Size(247, 157)
        Me.gbType.TabIndex = 5
        Me.gbType.TabStop = False
        Me.gbType.Text = "Main Record:"
        '
        'cboOtherTables
        '
        Me.cboOtherTables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOtherTables.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboOtherTables.FormattingEnabled = True
        Me.cboOtherTables.Location = New System.Drawing.Point(84, 114)
        Me.cboOtherTables.Name = "cboOtherTables"
        Me.cboOtherTables.Size = New System.Drawing.Size(146, 21)
        Me.cboOtherTables.TabIndex = 5
        '
        'rbOther
        '
        Me.rbOther.AutoSize = True
        Me.rbOther.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOther.Location = New System.Drawing.Point(24, 115)
        Me.rbOther.Name = "rbOther"
        Me.rbOther.Size = New System.Drawing.Size(60, 18)
        Me.rbOther.TabIndex = 4
        Me.rbOther.Text = "Other:"
        Me.rbOther.UseVisualStyleBackColor = True
        '
        'rbOpportunity
        '
        Me.rbOpportunity.AutoSize = True
        Me.rbOpportunity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOpportunity.Location = New System.Drawing.Point(24, 92)
        Me.rbOpportunity.Name = "rbOpportunity"
        Me.rbOpportunity.Size = New System.Drawing.Size(85, 18)
        Me.rbOpportunity.TabIndex = 3
        Me.rbOpportunity.Text = OPPORTUNITY
        Me.rbOpportunity.UseVisualStyleBackColor = True
        '
        'rbGroup
        '
        Me.rbGroup.AutoSize = True
        Me.rbGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbGroup.Location = New System.Drawing.Point(24, 70)
        Me.rbGroup.Name = "rbGroup"
        Me.rbGroup.Size = New System.Drawing.Size(60, 18)
        Me.rbGroup.TabIndex = 2
        Me.rbGroup.Text = "Group"
        Me.rbGroup.UseVisualStyleBackColor = True
        '
        'rbCompany
        '
        Me.rbCompany.AutoSize = True
        Me.rbCompany.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCompany.Location = New System.Drawing.Point(24, 47)
        Me.rbCompany.Name = "rbCompany"
        Me.rbCompany.Size = New System.Drawing.Size(75, 18)
        Me.rbCompany.TabIndex = 1
        Me.rbCompany.Text = "Company"
        Me.rbCompany.UseVisualStyleBackColor = True
        '
        'rbContact
        '
        Me.rbContact.AutoSize = True
        Me.rbContact.Checked = True
        Me.rbContact.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbContact.Location = New System.Drawing.Point(24, 24)
        Me.rbContact.Name = "rbContact"
        Me.rbContact.Size = New System.Drawing.Size(68, 18)
        Me.rbContact.TabIndex = 0
        Me.rbContact.TabStop = True
        Me.rbContact.Text = "Contact"
        Me.rbContact.UseVisualStyleBackColor = True
        '
        'P3_Fields
        '
        Me.P3_Fields.BackColor = System.Drawing.SystemColors.Control
        Me.P3_Fields.Controls.Add(Me.cboHiddenFields)
        Me.P3_Fields.Controls.Add(Me.lbAddingIsDisabled)
        Me.P3_Fields.Controls.Add(Me.Label3)
        Me.P3_Fields.Controls.Add(Me.Label4)
        Me.P3_Fields.Controls.Add(Me.sltFields)
        Me.P3_Fields.Location = New System.Drawing.Point(4, 22)
        Me.P3_Fields.Name = "P3_Fields"
        Me.P3_Fields.Padding = New System.Windows.Forms.Padding(3)
        Me.P3_Fields.Size = New System.Drawing.Size(558, 333)
        Me.P3_Fields.TabIndex = 1
        Me.P3_Fields.Text = "TabPage2"
        '
        'cboHiddenFields
        '
        Me.cboHiddenFields.CustomTableName = Nothing
        Me.cboHiddenFields.DisplayMember = "DisplayName"
        Me.cboHiddenFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHiddenFields.FormattingEnabled = True
        Me.cboHiddenFields.HideReadonly = True
        Me.cboHiddenFields.Location = New System.Drawing.Point(310, 26)
        Me.cboHiddenFields.MainTypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
        Me.cboHiddenFields.Name = "cboHiddenFields"
        Me.cboHiddenFields.SecondaryTables = CType(resources.GetObject("cboHiddenFields.SecondaryTables"), System.Collections.Generic.List(Of String))
        Me.cboHiddenFields.ShowAnnualEventFields = True
        Me.cboHiddenFields.ShowCalculatedFields = True
        Me.cboHiddenFields.ShowCharacterFields = True
        Me.cboHiddenFields.ShowCurrencyFields = True
        Me.cboHiddenFields.ShowDateFields = True
        Me.cboHiddenFields.ShowDateTimeFields = True
        Me.cboHiddenFields.ShowDecimalFields = True
        Me.cboHiddenFields.ShowDropDownFieldsOnly = False
        Me.cboHiddenFields.ShowEMailFields = True
        Me.cboHiddenFields.ShowInitialCapsFields = True
        Me.cboHiddenFields.ShowLowercaseFields = True
        Me.cboHiddenFields.ShowMemoFields = True
        Me.cboHiddenFields.ShowNumberFields = True
        Me.cboHiddenFields.ShowPhoneFields = True
        Me.cboHiddenFields.ShowPictureFields = True
        Me.cboHiddenFields.ShowRecordManagerField = False
        Me.cboHiddenFields.ShowTimeFields = True
        Me.cboHiddenFields.ShowUppercaseFields = True
        Me.cboHiddenFields.ShowURLFields = True
        Me.cboHiddenFields.ShowWithoutDropDownFieldsOnly = False
        Me.cboHiddenFields.ShowYesNoFields = True
        Me.cboHiddenFields.Size = New System.Drawing.Size(121, 21)
        Me.cboHiddenFields.Sorted = True
        Me.cboHiddenFields.TabIndex = 10
        Me.cboHiddenFields.Visible = False
        '
        'lbAddingIsDisabled
        '
        Me.lbAddingIsDisabled.AutoSize = True
        Me.lbAddingIsDisabled.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbAddingIsDisabled.Location = New System.Drawing.Point(30, 289)
        Me.lbAddingIsDisabled.Name = "lbAddingIsDisabled"
        Me.lbAddingIsDisabled.Size = New System.Drawing.Size(455, 26)
        Me.lbAddingIsDisabled.TabIndex = 8
        Me.lbAddingIsDisabled.Text = "You can't add any field to the form because you currently have uploaded records o" &
    "n the server." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To add fields to the form, please delete all the uploaded records first."
        Me.lbAddingIsDisabled.Visible = False
        '
        'sltFields
        '
        Me.sltFields.DisplayMember = ""
        Me.sltFields.Location = New System.Drawing.Point(31, 79)
        Me.sltFields.Name = "sltFields"
        Me.sltFields.Size = New System.Drawing.Size(492, 198)
        Me.sltFields.TabIndex = 0
        '
        'P4_FieldOptions
        '
        Me.P4_FieldOptions.BackColor = System.Drawing.SystemColors.Control
        Me.P4_FieldOptions.Controls.Add(Me.Label12)
        Me.P4_FieldOptions.Controls.Add(Me.dg)
        Me.P4_FieldOptions.Location = New System.Drawing.Point(4, 22)
        Me.P4_FieldOptions.Name = "P4_FieldOptions"
        Me.P4_FieldOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.P4_FieldOptions.Size = New System.Drawing.Size(558, 333)
        Me.P4_FieldOptions.TabIndex = 2
        Me.P4_FieldOptions.Text = "TabPage3"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(36, 307)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(191, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Right-click a field for additional options."
        '
        'dg
        '
        Me.dg.AllowUserToAddRows = False
        Me.dg.AllowUserToDeleteRows = False
        Me.dg.AllowUserToResizeRows = False
        Me.dg.BackgroundColor = System.Drawing.Color.White
        Me.dg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dg.GridColor = System.Drawing.Color.White
        Me.dg.Location = New System.Drawing.Point(33, 23)
        Me.dg.MultiSelect = False
        Me.dg.Name = "dg"
        Me.dg.RowHeadersVisible = False
        Me.dg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg.Size = New System.Drawing.Size(456, 276)
        Me.dg.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditLabel, Me.mnuEditSettings, Me.mnuEditValidationSettings, Me.ToolStripSeparator1, Me.mnuResetLabels})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(205, 98)
        '
        'mnuEditLabel
        '
        Me.mnuEditLabel.Name = "mnuEditLabel"
        Me.mnuEditLabel.Size = New System.Drawing.Size(204, 22)
        Me.mnuEditLabel.Text = "Edit Label..."
        '
        'mnuEditSettings
        '
        Me.mnuEditSettings.Name = "mnuEditSettings"
        Me.mnuEditSettings.Size = New System.Drawing.Size(204, 22)
        Me.mnuEditSettings.Text = "Edit Settings..."
        '
        'mnuEditValidationSettings
        '
        Me.mnuEditValidationSettings.Name = "mnuEditValidationSettings"
        Me.mnuEditValidationSettings.Size = New System.Drawing.Size(204, 22)
        Me.mnuEditValidationSettings.Text = "Edit Validation Settings..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(201, 6)
        '
        'mnuResetLabels
        '
        Me.mnuResetLabels.Name = "mnuResetLabels"
        Me.mnuResetLabels.Size = New System.Drawing.Size(204, 22)
        Me.mnuResetLabels.Text = "Reset All Labels..."
        '
        'P5_TextOptions
        '
        Me.P5_TextOptions.BackColor = System.Drawing.SystemColors.Control
        Me.P5_TextOptions.Controls.Add(Me.btnHTMLConsent3)
        Me.P5_TextOptions.Controls.Add(Me.Label15)
        Me.P5_TextOptions.Controls.Add(Me.txtConsent3)
        Me.P5_TextOptions.Controls.Add(Me.btnHTMLConsent2)
        Me.P5_TextOptions.Controls.Add(Me.Label14)
        Me.P5_TextOptions.Controls.Add(Me.txtConsent2)
        Me.P5_TextOptions.Controls.Add(Me.btnHTMLConsent)
        Me.P5_TextOptions.Controls.Add(Me.btnHTMLIntro)
        Me.P5_TextOptions.Controls.Add(Me.txtIntroduction)
        Me.P5_TextOptions.Controls.Add(Me.Label17)
        Me.P5_TextOptions.Controls.Add(Me.Label2)
        Me.P5_TextOptions.Controls.Add(Me.txtTitle)
        Me.P5_TextOptions.Controls.Add(Me.Label5)
        Me.P5_TextOptions.Controls.Add(Me.txtSubmitText)
        Me.P5_TextOptions.Controls.Add(Me.txtConsent)
        Me.P5_TextOptions.Controls.Add(Me.Label13)
        Me.P5_TextOptions.Location = New System.Drawing.Point(4, 22)
        Me.P5_TextOptions.Name = "P5_TextOptions"
        Me.P5_TextOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.P5_TextOptions.Size = New System.Drawing.Size(558, 333)
        Me.P5_TextOptions.TabIndex = 3
        Me.P5_TextOptions.Text = "TabPage4"
        '
        'btnHTMLConsent3
        '
        Me.btnHTMLConsent3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHTMLConsent3.Location = New System.Drawing.Point(442, 239)
        Me.btnHTMLConsent3.Name = "btnHTMLConsent3"
        Me.btnHTMLConsent3.Size = New System.Drawing.Size(79, 20)
        Me.btnHTMLConsent3.TabIndex = 13
        Me.btnHTMLConsent3.Text = "HTML..."
        Me.btnHTMLConsent3.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(28, 221)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(110, 13)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "3rd Consent Wording:"
        '
        'txtConsent3
        '
        Me.txtConsent3.Location = New System.Drawing.Point(31, 239)
        Me.txtConsent3.Name = "txtConsent3"
        Me.txtConsent3.Size = New System.Drawing.Size(405, 20)
        Me.txtConsent3.TabIndex = 12
        '
        'btnHTMLConsent2
        '
        Me.btnHTMLConsent2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHTMLConsent2.Location = New System.Drawing.Point(442, 191)
        Me.btnHTMLConsent2.Name = "btnHTMLConsent2"
        Me.btnHTMLConsent2.Size = New System.Drawing.Size(79, 20)
        Me.btnHTMLConsent2.TabIndex = 11
        Me.btnHTMLConsent2.Text = "HTML..."
        Me.btnHTMLConsent2.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(28, 173)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(113, 13)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "2nd Consent Wording:"
        '
        'txtConsent2
        '
        Me.txtConsent2.Location = New System.Drawing.Point(31, 191)
        Me.txtConsent2.Name = "txtConsent2"
        Me.txtConsent2.Size = New System.Drawing.Size(405, 20)
        Me.txtConsent2.TabIndex = 10
        '
        'btnHTMLConsent
        '
        Me.btnHTMLConsent.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHTMLConsent.Location = New System.Drawing.Point(442, 143)
        Me.btnHTMLConsent.Name = "btnHTMLConsent"
        Me.btnHTMLConsent.Size = New System.Drawing.Size(79, 20)
        Me.btnHTMLConsent.TabIndex = 9
        Me.btnHTMLConsent.Text = "HTML..."
        Me.btnHTMLConsent.UseVisualStyleBackColor = True
        '
        'btnHTMLIntro
        '
        Me.btnHTMLIntro.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHTMLIntro.Location = New System.Drawing.Point(442, 95)
        Me.btnHTMLIntro.Name = "btnHTMLIntro"
        Me.btnHTMLIntro.Size = New System.Drawing.Size(79, 20)
        Me.btnHTMLIntro.TabIndex = 7
        Me.btnHTMLIntro.Text = "HTML..."
        Me.btnHTMLIntro.UseVisualStyleBackColor = True
        '
        'txtIntroduction
        '
        Me.txtIntroduction.Location = New System.Drawing.Point(31, 95)
        Me.txtIntroduction.Name = "txtIntroduction"
        Me.txtIntroduction.Size = New System.Drawing.Size(405, 20)
        Me.txtIntroduction.TabIndex = 6
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(28, 77)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(155, 13)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "Form Introductory Text (HTML):"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(28, 269)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Submit Button Text:"
        '
        'txtSubmitText
        '
        Me.txtSubmitText.Location = New System.Drawing.Point(31, 287)
        Me.txtSubmitText.Name = "txtSubmitText"
        Me.txtSubmitText.Size = New System.Drawing.Size(405, 20)
        Me.txtSubmitText.TabIndex = 14
        '
        'txtConsent
        '
        Me.txtConsent.Location = New System.Drawing.Point(31, 143)
        Me.txtConsent.Name = "txtConsent"
        Me.txtConsent.Size = New System.Drawing.Size(405, 20)
        Me.txtConsent.TabIndex = 8
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(28, 125)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(109, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "1st Consent Wording:"
        '
        'P6_NextPage
        '
        Me.P6_NextPage.BackColor = System.Drawing.SystemColors.Control
        Me.P6_NextPage.Controls.Add(Me.btnURLOptions)
        Me.P6_NextPage.Controls.Add(Me.btnHTMLThankYou)
        Me.P6_NextPage.Controls.Add(Me.Label19)
        Me.P6_NextPage.Controls.Add(Me.Label8)
        Me.P6_NextPage.Controls.Add(Me.txtThankYouMessage)
        Me.P6_NextPage.Controls.Add(Me.Label7)
        Me.P6_NextPage.Controls.Add(Me.txtReturnURLDescription)
        Me.P6_NextPage.Controls.Add(Me.Label6)
        Me.P6_NextPage.Controls.Add(Me.txtReturnURL)
        Me.P6_NextPage.Location = New System.Drawing.Point(4, 22)
        Me.P6_NextPage.Name = "P6_NextPage"
        Me.P6_NextPage.Padding = New System.Windows.Forms.Padding(3)
        Me.P6_NextPage.Size = New System.Drawing.Size(558, 333)
        Me.P6_NextPage.TabIndex = 6
        Me.P6_NextPage.Text = "P6_ConfirmationPage"
        '
        'btnURLOptions
        '
        Me.btnURLOptions.Enabled = False
        Me.btnURLOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnURLOptions.Location = New System.Drawing.Point(438, 143)
        Me.btnURLOptions.Name = "btnURLOptions"
        Me.btnURLOptions.Size = New System.Drawing.Size(79, 20)
        Me.btnURLOptions.TabIndex = 11
        Me.btnURLOptions.Text = "Advanced..."
        Me.btnURLOptions.UseVisualStyleBackColor = True
        '
        'btnHTMLThankYou
        '
        Me.btnHTMLThankYou.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHTMLThankYou.Location = New System.Drawing.Point(439, 47)
        Me.btnHTMLThankYou.Name = "btnHTMLThankYou"
        Me.btnHTMLThankYou.Size = New System.Drawing.Size(79, 20)
        Me.btnHTMLThankYou.TabIndex = 8
        Me.btnHTMLThankYou.Text = "HTML..."
        Me.btnHTMLThankYou.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Image = CType(resources.GetObject("Label19.Image"), System.Drawing.Image)
        Me.Label19.Location = New System.Drawing.Point(438, 96)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(19, 25)
        Me.Label19.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.Label19, "The text that will be used for the Next Page Link.")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(28, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(148, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Thank You Message (HTML):"
        '
        'txtThankYouMessage
        '
        Me.txtThankYouMessage.Location = New System.Drawing.Point(31, 47)
        Me.txtThankYouMessage.Name = "txtThankYouMessage"
        Me.txtThankYouMessage.Size = New System.Drawing.Size(405, 20)
        Me.txtThankYouMessage.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(28, 77)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Next Page Text:"
        '
        'txtReturnURLDescription
        '
        Me.txtReturnURLDescription.Location = New System.Drawing.Point(30, 95)
        Me.txtReturnURLDescription.Name = "txtReturnURLDescription"
        Me.txtReturnURLDescription.Size = New System.Drawing.Size(402, 20)
        Me.txtReturnURLDescription.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(28, 125)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(280, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Next Page Link (in most cases, it should start with http://):"
        '
        'txtReturnURL
        '
        Me.txtReturnURL.Location = New System.Drawing.Point(30, 143)
        Me.txtReturnURL.Name = "txtReturnURL"
        Me.txtReturnURL.Size = New System.Drawing.Size(402, 20)
        Me.txtReturnURL.TabIndex = 10
        '
        'P2_SubEntity
        '
        Me.P2_SubEntity.BackColor = System.Drawing.SystemColors.Control
        Me.P2_SubEntity.Controls.Add(Me.gpRefField)
        Me.P2_SubEntity.Controls.Add(Me.gpParentTable)
        Me.P2_SubEntity.Location = New System.Drawing.Point(4, 22)
        Me.P2_SubEntity.Name = "P2_SubEntity"
        Me.P2_SubEntity.Size = New System.Drawing.Size(558, 333)
        Me.P2_SubEntity.TabIndex = 5
        Me.P2_SubEntity.Text = "P2_SubEntity"
        '
        'gpRefField
        '
        Me.gpRefField.Controls.Add(Me.txtLabelRefField)
        Me.gpRefField.Controls.Add(Me.Label11)
        Me.gpRefField.Controls.Add(Me.cboReferenceField)
        Me.gpRefField.Location = New System.Drawing.Point(34, 178)
        Me.gpRefField.Name = "gpRefField"
        Me.gpRefField.Size = New System.Drawing.Size(344, 118)
        Me.gpRefField.TabIndex = 7
        Me.gpRefField.TabStop = False
        Me.gpRefField.Text = "Contact Reference Field:"
        '
        'txtLabelRefField
        '
        Me.txtLabelRefField.Location = New System.Drawing.Point(23, 74)
        Me.txtLabelRefField.MaxLength = 100
        Me.txtLabelRefField.Name = "txtLabelRefField"
        Me.txtLabelRefField.Size = New System.Drawing.Size(297, 20)
        Me.txtLabelRefField.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 57)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(36, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Label:"
        '
        'cboReferenceField
        '
        Me.cboReferenceField.CustomTableName = Nothing
        Me.cboReferenceField.DisplayMember = "DisplayName"
        Me.cboReferenceField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReferenceField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboReferenceField.HideReadonly = True
        Me.cboReferenceField.Location = New System.Drawing.Point(23, 28)
        Me.cboReferenceField.Name = "cboReferenceField"
        Me.cboReferenceField.ShowAnnualEventFields = True
        Me.cboReferenceField.ShowCalculatedFields = False
        Me.cboReferenceField.ShowCharacterFields = True
        Me.cboReferenceField.ShowCurrencyFields = True
        Me.cboReferenceField.ShowDateFields = True
        Me.cboReferenceField.ShowDateTimeFields = True
        Me.cboReferenceField.ShowDecimalFields = True
        Me.cboReferenceField.ShowDropDownFieldsOnly = False
        Me.cboReferenceField.ShowEMailFields = True
        Me.cboReferenceField.ShowInitialCapsFields = True
        Me.cboReferenceField.ShowLowercaseFields = True
        Me.cboReferenceField.ShowMemoFields = True
        Me.cboReferenceField.ShowNumberFields = True
        Me.cboReferenceField.ShowPhoneFields = True
        Me.cboReferenceField.ShowPictureFields = False
        Me.cboReferenceField.ShowRecordManagerField = False
        Me.cboReferenceField.ShowTimeFields = True
        Me.cboReferenceField.ShowUppercaseFields = True
        Me.cboReferenceField.ShowURLFields = True
        Me.cboReferenceField.ShowWithoutDropDownFieldsOnly = False
        Me.cboReferenceField.ShowYesNoFields = True
        Me.cboReferenceField.Size = New System.Drawing.Size(297, 21)
        Me.cboReferenceField.Sorted = True
        Me.cboReferenceField.TabIndex = 8
        Me.cboReferenceField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
        '
        'gpParentTable
        '
        Me.gpParentTable.Controls.Add(Me.rbParentOpportunity)
        Me.gpParentTable.Controls.Add(Me.rbParentGroup)
        Me.gpParentTable.Controls.Add(Me.rbParentCompany)
        Me.gpParentTable.Controls.Add(Me.rbParentContact)
        Me.gpParentTable.Location = New System.Drawing.Point(33, 31)
        Me.gpParentTable.Name = "gpParentTable"
        Me.gpParentTable.Size = New System.Drawing.Size(243, 131)
        Me.gpParentTable.TabIndex = 6
        Me.gpParentTable.TabStop = False
        Me.gpParentTable.Text = "The form results will be imported as:"
        '
        'rbParentOpportunity
        '
        Me.rbParentOpportunity.AutoSize = True
        Me.rbParentOpportunity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbParentOpportunity.Location = New System.Drawing.Point(19, 95)
        Me.rbParentOpportunity.Name = "rbParentOpportunity"
        Me.rbParentOpportunity.Size = New System.Drawing.Size(165, 18)
        Me.rbParentOpportunity.TabIndex = 3
        Me.rbParentOpportunity.Text = "Sub-records of Opportunities"
        Me.rbParentOpportunity.UseVisualStyleBackColor = True
        '
        'rbParentGroup
        '
        Me.rbParentGroup.AutoSize = True
        Me.rbParentGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbParentGroup.Location = New System.Drawing.Point(19, 73)
        Me.rbParentGroup.Name = "rbParentGroup"
        Me.rbParentGroup.Size = New System.Drawing.Size(137, 18)
        Me.rbParentGroup.TabIndex = 2
        Me.rbParentGroup.Text = "Sub-records of Groups"
        Me.rbParentGroup.UseVisualStyleBackColor = True
        '
        'rbParentCompany
        '
        Me.rbParentCompany.AutoSize = True
        Me.rbParentCompany.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbParentCompany.Location = New System.Drawing.Point(19, 51)
        Me.rbParentCompany.Name = "rbParentCompany"
        Me.rbParentCompany.Size = New System.Drawing.Size(155, 18)
        Me.rbParentCompany.TabIndex = 1
        Me.rbParentCompany.Text = "Sub-records of Companies"
        Me.rbParentCompany.UseVisualStyleBackColor = True
        '
        'rbParentContact
        '
        Me.rbParentContact.AutoSize = True
        Me.rbParentContact.Checked = True
        Me.rbParentContact.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbParentContact.Location = New System.Drawing.Point(19, 29)
        Me.rbParentContact.Name = "rbParentContact"
        Me.rbParentContact.Size = New System.Drawing.Size(145, 18)
        Me.rbParentContact.TabIndex = 0
        Me.rbParentContact.TabStop = True
        Me.rbParentContact.Text = "Sub-records of Contacts"
        Me.rbParentContact.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnCancel)
        Me.GroupBox2.Controls.Add(Me.btnSaveClose)
        Me.GroupBox2.Controls.Add(Me.btnApply)
        Me.GroupBox2.Controls.Add(Me.btnNext)
        Me.GroupBox2.Controls.Add(Me.btnPrevious)
        Me.GroupBox2.Location = New System.Drawing.Point(-113, 389)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(810, 83)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(134, 17)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'btnSaveClose
        '
        Me.btnSaveClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSaveClose.Enabled = False
        Me.btnSaveClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSaveClose.Location = New System.Drawing.Point(546, 17)
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveClose.TabIndex = 4
        Me.btnSaveClose.Text = "OK"
        '
        'btnApply
        '
        Me.btnApply.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnApply.Enabled = False
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(461, 17)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 3
        Me.btnApply.Text = "Apply"
        '
        'btnNext
        '
        Me.btnNext.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(376, 17)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = "Next >"
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(291, 17)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 1
        Me.btnPrevious.Text = "< Previous"
        '
        'lbDesc
        '
        Me.lbDesc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbDesc.Location = New System.Drawing.Point(69, 40)
        Me.lbDesc.Name = "lbDesc"
        Me.lbDesc.Size = New System.Drawing.Size(504, 35)
        Me.lbDesc.TabIndex = 111
        Me.lbDesc.Text = "Description"
        '
        'lbtitle
        '
        Me.lbtitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbtitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbtitle.Location = New System.Drawing.Point(69, 16)
        Me.lbtitle.Name = "lbtitle"
        Me.lbtitle.Size = New System.Drawing.Size(504, 24)
        Me.lbtitle.TabIndex = 110
        Me.lbtitle.Text = "Title"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.lbDesc)
        Me.GroupBox1.Controls.Add(Me.lbtitle)
        Me.GroupBox1.Location = New System.Drawing.Point(-48, -6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(753, 85)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'frmAddEditFormBasicDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 455)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.tcWizard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddEditFormBasicDetails"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form Basic Details"
        Me.tcWizard.ResumeLayout(False)
        Me.P1_Start.ResumeLayout(False)
        Me.P1_Start.PerformLayout()
        Me.gbSecondaryRecords.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.gbType.ResumeLayout(False)
        Me.gbType.PerformLayout()
        Me.P3_Fields.ResumeLayout(False)
        Me.P3_Fields.PerformLayout()
        Me.P4_FieldOptions.ResumeLayout(False)
        Me.P4_FieldOptions.PerformLayout()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.P5_TextOptions.ResumeLayout(False)
        Me.P5_TextOptions.PerformLayout()
        Me.P6_NextPage.ResumeLayout(False)
        Me.P6_NextPage.PerformLayout()
        Me.P2_SubEntity.ResumeLayout(False)
        Me.gpRefField.ResumeLayout(False)
        Me.gpRefField.PerformLayout()
        Me.gpParentTable.ResumeLayout(False)
        Me.gpParentTable.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
