Partial Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboHiddenFields As ACTExpo.Controls.CboACTFields
    Friend WithEvents tcWizard As System.Windows.Forms.TabControl
    Friend WithEvents P1_Start As System.Windows.Forms.TabPage
    Friend WithEvents P3_Fields As System.Windows.Forms.TabPage
    Friend WithEvents P4_FieldOptions As System.Windows.Forms.TabPage
    Friend WithEvents dg As System.Windows.Forms.DataGridView
    Friend WithEvents P5_TextOptions As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtReturnURLDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtReturnURL As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSubmitText As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtThankYouMessage As System.Windows.Forms.TextBox
    Friend WithEvents lbDesc As System.Windows.Forms.Label
    Friend WithEvents lbtitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents sltFields As ACTExpo.Controls.SelectComboNotSorted
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents gbType As System.Windows.Forms.GroupBox
    Friend WithEvents rbOpportunity As System.Windows.Forms.RadioButton
    Friend WithEvents rbGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rbCompany As System.Windows.Forms.RadioButton
    Friend WithEvents rbContact As System.Windows.Forms.RadioButton
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuEditSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditLabel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditValidationSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboOtherTables As System.Windows.Forms.ComboBox
    Friend WithEvents rbOther As System.Windows.Forms.RadioButton
    Friend WithEvents P2_SubEntity As System.Windows.Forms.TabPage
    Friend WithEvents gpParentTable As System.Windows.Forms.GroupBox
    Friend WithEvents rbParentOpportunity As System.Windows.Forms.RadioButton
    Friend WithEvents rbParentGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rbParentCompany As System.Windows.Forms.RadioButton
    Friend WithEvents rbParentContact As System.Windows.Forms.RadioButton
    Friend WithEvents gpRefField As System.Windows.Forms.GroupBox
    Friend WithEvents cboReferenceField As ACTExpo.Controls.CboACTFields
    Friend WithEvents txtLabelRefField As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lbLinkedForm As System.Windows.Forms.Label
    Friend WithEvents cboLinkedForm As System.Windows.Forms.ComboBox
    Friend WithEvents txtLinkText As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents rbForExistingAndNew As System.Windows.Forms.RadioButton
    Friend WithEvents rbOnlyForExisting As System.Windows.Forms.RadioButton
    Friend WithEvents btnSaveClose As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lbtitle = New System.Windows.Forms.Label()
        Me.lbDesc = New System.Windows.Forms.Label()
        Me.tcWizard = New System.Windows.Forms.TabControl()
        Me.P1_Start = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.gbType = New System.Windows.Forms.GroupBox()
        Me.rbContact = New System.Windows.Forms.RadioButton()
        Me.rbCompany = New System.Windows.Forms.RadioButton()
        Me.rbGroup = New System.Windows.Forms.RadioButton()
        Me.rbOpportunity = New System.Windows.Forms.RadioButton()
        Me.rbOther = New System.Windows.Forms.RadioButton()
        Me.cboOtherTables = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rbPublicAccess = New System.Windows.Forms.RadioButton()
        Me.rbPrivateAccess = New System.Windows.Forms.RadioButton()
        Me.btnCredentials = New System.Windows.Forms.Button()
        Me.P2_SubEntity = New System.Windows.Forms.TabPage()
        Me.gpParentTable = New System.Windows.Forms.GroupBox()
        Me.rbParentContact = New System.Windows.Forms.RadioButton()
        Me.rbParentCompany = New System.Windows.Forms.RadioButton()
        Me.rbParentGroup = New System.Windows.Forms.RadioButton()
        Me.rbParentOpportunity = New System.Windows.Forms.RadioButton()
        Me.gpRefField = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboReferenceField = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtLabelRefField = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rbOnlyForExisting = New System.Windows.Forms.RadioButton()
        Me.rbForExistingAndNew = New System.Windows.Forms.RadioButton()
        Me.lbLinkedForm = New System.Windows.Forms.Label()
        Me.cboLinkedForm = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtLinkText = New System.Windows.Forms.TextBox()
        Me.P3_Fields = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.sltFields = New Fenmelix.ACTExpo.Controls.SelectComboNotSorted()
        Me.lbAddingIsDisabled = New System.Windows.Forms.Label()
        Me.cboHiddenFields = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.P4_FieldOptions = New System.Windows.Forms.TabPage()
        Me.dg = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuEditLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditValidationSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuResetLabels = New System.Windows.Forms.ToolStripMenuItem()
        Me.P5_TextOptions = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtIntroduction = New System.Windows.Forms.TextBox()
        Me.btnHTMLIntro = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtThankYouMessage = New System.Windows.Forms.TextBox()
        Me.btnHTMLThankYou = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSubmitText = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtReturnURL = New System.Windows.Forms.TextBox()
        Me.btnURLOptions = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtReturnURLDescription = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnSaveClose = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkDoNotClose = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.tcWizard.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbtitle, lbDesc: the page's title and description
        '
        Me.lbtitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbtitle.Location = New System.Drawing.Point(12, 9)
        Me.lbtitle.Name = "lbtitle"
        Me.lbtitle.Size = New System.Drawing.Size(590, 20)
        Me.lbDesc.Location = New System.Drawing.Point(12, 31)
        Me.lbDesc.Name = "lbDesc"
        Me.lbDesc.Size = New System.Drawing.Size(590, 32)
        '
        'tcWizard
        '
        Me.tcWizard.Controls.AddRange(New System.Windows.Forms.Control() {Me.P1_Start, Me.P2_SubEntity, Me.P3_Fields, Me.P4_FieldOptions, Me.P5_TextOptions})
        Me.tcWizard.Location = New System.Drawing.Point(12, 66)
        Me.tcWizard.Name = "tcWizard"
        Me.tcWizard.SelectedIndex = 0
        Me.tcWizard.Size = New System.Drawing.Size(590, 380)
        Me.tcWizard.TabIndex = 0
        '
        'P1_Start: name, record type, access
        '
        Me.P1_Start.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtName, Me.gbType, Me.GroupBox5})
        Me.P1_Start.Name = "P1_Start"
        Me.P1_Start.Text = "Start"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Form name:"
        Me.txtName.Location = New System.Drawing.Point(96, 12)
        Me.txtName.MaxLength = 100
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(300, 20)
        Me.txtName.TabIndex = 0
        Me.gbType.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbContact, Me.rbCompany, Me.rbGroup, Me.rbOpportunity, Me.rbOther, Me.cboOtherTables})
        Me.gbType.Location = New System.Drawing.Point(12, 45)
        Me.gbType.Name = "gbType"
        Me.gbType.Size = New System.Drawing.Size(400, 170)
        Me.gbType.TabIndex = 1
        Me.gbType.TabStop = False
        Me.gbType.Text = "Create or update these records"
        Me.rbContact.Checked = True
        Me.rbContact.Location = New System.Drawing.Point(15, 20)
        Me.rbContact.Name = "rbContact"
        Me.rbContact.Size = New System.Drawing.Size(200, 22)
        Me.rbContact.Text = "Contacts"
        Me.rbCompany.Location = New System.Drawing.Point(15, 45)
        Me.rbCompany.Name = "rbCompany"
        Me.rbCompany.Size = New System.Drawing.Size(200, 22)
        Me.rbCompany.Text = "Companies"
        Me.rbGroup.Location = New System.Drawing.Point(15, 70)
        Me.rbGroup.Name = "rbGroup"
        Me.rbGroup.Size = New System.Drawing.Size(200, 22)
        Me.rbGroup.Text = "Groups"
        Me.rbOpportunity.Location = New System.Drawing.Point(15, 95)
        Me.rbOpportunity.Name = "rbOpportunity"
        Me.rbOpportunity.Size = New System.Drawing.Size(200, 22)
        Me.rbOpportunity.Text = "Opportunities"
        Me.rbOther.Location = New System.Drawing.Point(15, 120)
        Me.rbOther.Name = "rbOther"
        Me.rbOther.Size = New System.Drawing.Size(120, 22)
        Me.rbOther.Text = "Other table:"
        Me.cboOtherTables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOtherTables.Location = New System.Drawing.Point(140, 120)
        Me.cboOtherTables.Name = "cboOtherTables"
        Me.cboOtherTables.Size = New System.Drawing.Size(240, 21)
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbPublicAccess, Me.rbPrivateAccess, Me.btnCredentials})
        Me.GroupBox5.Location = New System.Drawing.Point(12, 225)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(400, 75)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Access"
        Me.rbPublicAccess.Checked = True
        Me.rbPublicAccess.Location = New System.Drawing.Point(15, 20)
        Me.rbPublicAccess.Name = "rbPublicAccess"
        Me.rbPublicAccess.Size = New System.Drawing.Size(250, 22)
        Me.rbPublicAccess.Text = "Public (anyone with the link)"
        Me.rbPrivateAccess.Location = New System.Drawing.Point(15, 45)
        Me.rbPrivateAccess.Name = "rbPrivateAccess"
        Me.rbPrivateAccess.Size = New System.Drawing.Size(250, 22)
        Me.rbPrivateAccess.Text = "Private (user name and password)"
        Me.btnCredentials.Enabled = False
        Me.btnCredentials.Location = New System.Drawing.Point(280, 43)
        Me.btnCredentials.Name = "btnCredentials"
        Me.btnCredentials.Size = New System.Drawing.Size(105, 23)
        Me.btnCredentials.Text = "Credentials..."
        '
        'P2_SubEntity: the parent table, its reference field and the linked form
        '
        Me.P2_SubEntity.Controls.AddRange(New System.Windows.Forms.Control() {Me.gpParentTable, Me.gpRefField, Me.GroupBox4})
        Me.P2_SubEntity.Name = "P2_SubEntity"
        Me.P2_SubEntity.Text = "Parent"
        Me.gpParentTable.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbParentContact, Me.rbParentCompany, Me.rbParentGroup, Me.rbParentOpportunity})
        Me.gpParentTable.Location = New System.Drawing.Point(12, 10)
        Me.gpParentTable.Name = "gpParentTable"
        Me.gpParentTable.Size = New System.Drawing.Size(550, 75)
        Me.gpParentTable.TabStop = False
        Me.gpParentTable.Text = "Parent records"
        Me.rbParentContact.Location = New System.Drawing.Point(15, 20)
        Me.rbParentContact.Name = "rbParentContact"
        Me.rbParentContact.Size = New System.Drawing.Size(250, 22)
        Me.rbParentContact.Text = "Contact"
        Me.rbParentCompany.Location = New System.Drawing.Point(280, 20)
        Me.rbParentCompany.Name = "rbParentCompany"
        Me.rbParentCompany.Size = New System.Drawing.Size(250, 22)
        Me.rbParentCompany.Text = "Company"
        Me.rbParentGroup.Location = New System.Drawing.Point(15, 45)
        Me.rbParentGroup.Name = "rbParentGroup"
        Me.rbParentGroup.Size = New System.Drawing.Size(250, 22)
        Me.rbParentGroup.Text = "Group"
        Me.rbParentOpportunity.Location = New System.Drawing.Point(280, 45)
        Me.rbParentOpportunity.Name = "rbParentOpportunity"
        Me.rbParentOpportunity.Size = New System.Drawing.Size(250, 22)
        Me.rbParentOpportunity.Text = "Opportunity"
        Me.gpRefField.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label11, Me.cboReferenceField, Me.Label12, Me.txtLabelRefField})
        Me.gpRefField.Location = New System.Drawing.Point(12, 92)
        Me.gpRefField.Name = "gpRefField"
        Me.gpRefField.Size = New System.Drawing.Size(550, 80)
        Me.gpRefField.TabStop = False
        Me.gpRefField.Text = "Field identifying the parent record"
        Me.Label11.Location = New System.Drawing.Point(15, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 20)
        Me.Label11.Text = "Reference field:"
        Me.cboReferenceField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReferenceField.Location = New System.Drawing.Point(120, 19)
        Me.cboReferenceField.Name = "cboReferenceField"
        Me.cboReferenceField.Size = New System.Drawing.Size(250, 21)
        Me.Label12.Location = New System.Drawing.Point(15, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 20)
        Me.Label12.Text = "Label on the form:"
        Me.txtLabelRefField.Location = New System.Drawing.Point(120, 47)
        Me.txtLabelRefField.Name = "txtLabelRefField"
        Me.txtLabelRefField.Size = New System.Drawing.Size(250, 20)
        Me.GroupBox4.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbOnlyForExisting, Me.rbForExistingAndNew, Me.lbLinkedForm, Me.cboLinkedForm, Me.Label13, Me.txtLinkText})
        Me.GroupBox4.Location = New System.Drawing.Point(12, 180)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(550, 130)
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Parent records"
        Me.rbOnlyForExisting.Checked = True
        Me.rbOnlyForExisting.Location = New System.Drawing.Point(15, 20)
        Me.rbOnlyForExisting.Name = "rbOnlyForExisting"
        Me.rbOnlyForExisting.Size = New System.Drawing.Size(500, 22)
        Me.rbOnlyForExisting.Text = "Only for existing parent records"
        Me.rbForExistingAndNew.Location = New System.Drawing.Point(15, 45)
        Me.rbForExistingAndNew.Name = "rbForExistingAndNew"
        Me.rbForExistingAndNew.Size = New System.Drawing.Size(500, 22)
        Me.rbForExistingAndNew.Text = "For existing parent records and new ones entered through a linked form"
        Me.lbLinkedForm.Enabled = False
        Me.lbLinkedForm.Location = New System.Drawing.Point(30, 74)
        Me.lbLinkedForm.Name = "lbLinkedForm"
        Me.lbLinkedForm.Size = New System.Drawing.Size(85, 20)
        Me.lbLinkedForm.Text = "Linked form:"
        Me.cboLinkedForm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLinkedForm.Enabled = False
        Me.cboLinkedForm.Location = New System.Drawing.Point(120, 71)
        Me.cboLinkedForm.Name = "cboLinkedForm"
        Me.cboLinkedForm.Size = New System.Drawing.Size(250, 21)
        Me.Label13.Location = New System.Drawing.Point(30, 101)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(85, 20)
        Me.Label13.Text = "Link text:"
        Me.txtLinkText.Enabled = False
        Me.txtLinkText.Location = New System.Drawing.Point(120, 98)
        Me.txtLinkText.Name = "txtLinkText"
        Me.txtLinkText.Size = New System.Drawing.Size(250, 20)
        '
        'P3_Fields: the fields of the form, in the order chosen
        '
        Me.P3_Fields.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.lbAddingIsDisabled, Me.cboHiddenFields})
        Me.P3_Fields.Name = "P3_Fields"
        Me.P3_Fields.Text = "Fields"
        Me.GroupBox1.Controls.Add(Me.sltFields)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(555, 310)
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Fields"
        Me.sltFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sltFields.Name = "sltFields"
        Me.lbAddingIsDisabled.ForeColor = System.Drawing.Color.Red
        Me.lbAddingIsDisabled.Location = New System.Drawing.Point(12, 320)
        Me.lbAddingIsDisabled.Name = "lbAddingIsDisabled"
        Me.lbAddingIsDisabled.Size = New System.Drawing.Size(555, 20)
        Me.lbAddingIsDisabled.Text = "Fields can't be added: records have been uploaded for this form."
        Me.lbAddingIsDisabled.Visible = False
        Me.cboHiddenFields.Location = New System.Drawing.Point(12, 320)
        Me.cboHiddenFields.Name = "cboHiddenFields"
        Me.cboHiddenFields.Size = New System.Drawing.Size(100, 21)
        Me.cboHiddenFields.Visible = False
        '
        'P4_FieldOptions: labels, mandatory, hidden and default values of the fields
        '
        Me.P4_FieldOptions.Controls.Add(Me.dg)
        Me.P4_FieldOptions.Name = "P4_FieldOptions"
        Me.P4_FieldOptions.Text = "Field Options"
        Me.dg.AllowUserToAddRows = False
        Me.dg.AllowUserToDeleteRows = False
        Me.dg.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg.Name = "dg"
        Me.dg.RowHeadersVisible = False
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditLabel, Me.mnuEditSettings, Me.mnuEditValidationSettings, Me.ToolStripSeparator1, Me.mnuResetLabels})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.mnuEditLabel.Name = "mnuEditLabel"
        Me.mnuEditLabel.Text = "Edit Label..."
        Me.mnuEditSettings.Name = "mnuEditSettings"
        Me.mnuEditSettings.Text = "Edit Settings..."
        Me.mnuEditValidationSettings.Name = "mnuEditValidationSettings"
        Me.mnuEditValidationSettings.Text = "Edit Validation Settings..."
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.mnuResetLabels.Name = "mnuResetLabels"
        Me.mnuResetLabels.Text = "Reset All Labels"
        '
        'P5_TextOptions: the form's texts and the page after it
        '
        Me.P5_TextOptions.Controls.Add(Me.GroupBox2)
        Me.P5_TextOptions.Name = "P5_TextOptions"
        Me.P5_TextOptions.Text = "Form Text"
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.txtTitle, Me.Label17, Me.txtIntroduction, Me.btnHTMLIntro, Me.Label8, Me.txtThankYouMessage, Me.btnHTMLThankYou, Me.Label5, Me.txtSubmitText, Me.Label6, Me.txtReturnURL, Me.btnURLOptions, Me.Label7, Me.txtReturnURLDescription, Me.Label3, Me.Label4, Me.Label18, Me.Label19})
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        Me.Label2.Location = New System.Drawing.Point(10, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.Text = "Title:"
        Me.txtTitle.Location = New System.Drawing.Point(135, 17)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(400, 20)
        Me.Label17.Location = New System.Drawing.Point(10, 47)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 20)
        Me.Label17.Text = "Introduction:"
        Me.txtIntroduction.Location = New System.Drawing.Point(135, 44)
        Me.txtIntroduction.Multiline = True
        Me.txtIntroduction.Name = "txtIntroduction"
        Me.txtIntroduction.Size = New System.Drawing.Size(365, 60)
        Me.btnHTMLIntro.Location = New System.Drawing.Point(505, 44)
        Me.btnHTMLIntro.Name = "btnHTMLIntro"
        Me.btnHTMLIntro.Size = New System.Drawing.Size(30, 23)
        Me.btnHTMLIntro.Text = "..."
        Me.Label8.Location = New System.Drawing.Point(10, 113)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.Text = "Thank you message:"
        Me.txtThankYouMessage.Location = New System.Drawing.Point(135, 110)
        Me.txtThankYouMessage.Multiline = True
        Me.txtThankYouMessage.Name = "txtThankYouMessage"
        Me.txtThankYouMessage.Size = New System.Drawing.Size(365, 60)
        Me.btnHTMLThankYou.Location = New System.Drawing.Point(505, 110)
        Me.btnHTMLThankYou.Name = "btnHTMLThankYou"
        Me.btnHTMLThankYou.Size = New System.Drawing.Size(30, 23)
        Me.btnHTMLThankYou.Text = "..."
        Me.Label5.Location = New System.Drawing.Point(10, 180)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.Text = "Submit button text:"
        Me.txtSubmitText.Location = New System.Drawing.Point(135, 177)
        Me.txtSubmitText.Name = "txtSubmitText"
        Me.txtSubmitText.Size = New System.Drawing.Size(200, 20)
        Me.Label6.Location = New System.Drawing.Point(10, 207)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.Text = "Next page (URL):"
        Me.txtReturnURL.Location = New System.Drawing.Point(135, 204)
        Me.txtReturnURL.Name = "txtReturnURL"
        Me.txtReturnURL.Size = New System.Drawing.Size(365, 20)
        Me.btnURLOptions.Enabled = False
        Me.btnURLOptions.Location = New System.Drawing.Point(505, 203)
        Me.btnURLOptions.Name = "btnURLOptions"
        Me.btnURLOptions.Size = New System.Drawing.Size(30, 23)
        Me.btnURLOptions.Text = "..."
        Me.Label7.Location = New System.Drawing.Point(10, 234)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 20)
        Me.Label7.Text = "Next page link text:"
        Me.txtReturnURLDescription.Location = New System.Drawing.Point(135, 231)
        Me.txtReturnURLDescription.Name = "txtReturnURLDescription"
        Me.txtReturnURLDescription.Size = New System.Drawing.Size(365, 20)
        Me.Label3.Location = New System.Drawing.Point(135, 256)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(400, 16)
        Me.Label3.Text = "HTML tags may be used in the texts."
        Me.Label4.Location = New System.Drawing.Point(135, 274)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(400, 16)
        Me.Label4.Text = "Double-click a text to edit it in a larger window."
        Me.Label18.Location = New System.Drawing.Point(135, 292)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(400, 16)
        Me.Label18.Text = "Without a next page, the thank you message is shown."
        Me.Label19.Location = New System.Drawing.Point(135, 310)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(400, 16)
        Me.Label19.Text = "The next page's options set what is sent to it."
        '
        'The wizard's buttons
        '
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.Location = New System.Drawing.Point(200, 455)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(90, 25)
        Me.btnPrevious.Text = "< Previous"
        Me.btnNext.Location = New System.Drawing.Point(295, 455)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(90, 25)
        Me.btnNext.Text = "Next >"
        Me.btnSaveClose.Location = New System.Drawing.Point(390, 455)
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Size = New System.Drawing.Size(110, 25)
        Me.btnSaveClose.Text = "Save && Close"
        Me.btnSaveClose.Visible = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(512, 455)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 25)
        Me.btnCancel.Text = "Cancel"
        Me.chkDoNotClose.Location = New System.Drawing.Point(12, 458)
        Me.chkDoNotClose.Name = "chkDoNotClose"
        Me.chkDoNotClose.Size = New System.Drawing.Size(180, 20)
        Me.chkDoNotClose.Text = "Keep this window open"
        Me.chkDoNotClose.Visible = False
        '
        'frmAddEditFormBasicDetails
        '
        Me.AcceptButton = Me.btnNext
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(614, 490)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbtitle, Me.lbDesc, Me.tcWizard, Me.btnPrevious, Me.btnNext, Me.btnSaveClose, Me.btnCancel, Me.chkDoNotClose})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddEditFormBasicDetails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Web Form"
        Me.tcWizard.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
End Class
