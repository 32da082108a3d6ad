<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeyondTrust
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtTeamId = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtCustomUrl = New System.Windows.Forms.TextBox()
        Me.txtClientId = New System.Windows.Forms.TextBox()
        Me.txtSecretKey = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboFieldCompany = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cboFieldRepresentatives = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboFieldProblemDescription = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboFieldIssues = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboFieldName = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cboFieldSessionId = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboFieldSessionDate = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.cboFieldSessionDuration = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboImportSecondaryRepresentativeField = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboImportRepImportedField = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboRepSurveyAnswerField5 = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboRepSurveyAnswerField4 = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboRepSurveyAnswerField3 = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboRepSurveyAnswerField2 = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboRepSurveyAnswerField1 = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboImportRepRepresentativeField = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboImportRepAbandonedField = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(528, 46)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(528, 17)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtTeamId)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.txtCustomUrl)
        Me.GroupBox1.Controls.Add(Me.txtClientId)
        Me.GroupBox1.Controls.Add(Me.txtSecretKey)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(30, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(405, 166)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "BeyondTrust Authentication (mandatory:"
        '
        'txtTeamId
        '
        Me.txtTeamId.Location = New System.Drawing.Point(137, 129)
        Me.txtTeamId.Name = "txtTeamId"
        Me.txtTeamId.Size = New System.Drawing.Size(245, 20)
        Me.txtTeamId.TabIndex = 18
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(17, 132)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(49, 13)
        Me.Label18.TabIndex = 17
        Me.Label18.Text = "Team Id:"
        '
        'txtCustomUrl
        '
        Me.txtCustomUrl.Location = New System.Drawing.Point(138, 94)
        Me.txtCustomUrl.Name = "txtCustomUrl"
        Me.txtCustomUrl.Size = New System.Drawing.Size(245, 20)
        Me.txtCustomUrl.TabIndex = 13
        '
        'txtClientId
        '
        Me.txtClientId.Location = New System.Drawing.Point(138, 26)
        Me.txtClientId.Name = "txtClientId"
        Me.txtClientId.Size = New System.Drawing.Size(245, 20)
        Me.txtClientId.TabIndex = 12
        '
        'txtSecretKey
        '
        Me.txtSecretKey.Location = New System.Drawing.Point(138, 60)
        Me.txtSecretKey.Name = "txtSecretKey"
        Me.txtSecretKey.Size = New System.Drawing.Size(245, 20)
        Me.txtSecretKey.TabIndex = 11
        Me.txtSecretKey.UseSystemPasswordChar = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 97)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Custom Url:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Client Secret:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Client Id:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboFieldCompany)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.cboFieldRepresentatives)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.cboFieldProblemDescription)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.cboFieldIssues)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.cboFieldName)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(30, 21)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(405, 232)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Fields to be sent to BeyondTrust (optional):"
        '
        'cboFieldCompany
        '
        Me.cboFieldCompany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldCompany.FormattingEnabled = True
        Me.cboFieldCompany.Location = New System.Drawing.Point(138, 64)
        Me.cboFieldCompany.Name = "cboFieldCompany"
        Me.cboFieldCompany.Size = New System.Drawing.Size(245, 21)
        Me.cboFieldCompany.TabIndex = 10
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(18, 67)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(54, 13)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "Company:"
        '
        'cboFieldRepresentatives
        '
        Me.cboFieldRepresentatives.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldRepresentatives.FormattingEnabled = True
        Me.cboFieldRepresentatives.Location = New System.Drawing.Point(138, 172)
        Me.cboFieldRepresentatives.Name = "cboFieldRepresentatives"
        Me.cboFieldRepresentatives.Size = New System.Drawing.Size(245, 21)
        Me.cboFieldRepresentatives.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 175)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Representatives:"
        '
        'cboFieldProblemDescription
        '
        Me.cboFieldProblemDescription.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldProblemDescription.FormattingEnabled = True
        Me.cboFieldProblemDescription.Location = New System.Drawing.Point(138, 136)
        Me.cboFieldProblemDescription.Name = "cboFieldProblemDescription"
        Me.cboFieldProblemDescription.Size = New System.Drawing.Size(245, 21)
        Me.cboFieldProblemDescription.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 139)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Problem Description:"
        '
        'cboFieldIssues
        '
        Me.cboFieldIssues.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldIssues.FormattingEnabled = True
        Me.cboFieldIssues.Location = New System.Drawing.Point(138, 100)
        Me.cboFieldIssues.Name = "cboFieldIssues"
        Me.cboFieldIssues.Size = New System.Drawing.Size(245, 21)
        Me.cboFieldIssues.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Issues:"
        '
        'cboFieldName
        '
        Me.cboFieldName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldName.FormattingEnabled = True
        Me.cboFieldName.Location = New System.Drawing.Point(138, 28)
        Me.cboFieldName.Name = "cboFieldName"
        Me.cboFieldName.Size = New System.Drawing.Size(245, 21)
        Me.cboFieldName.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Name:"
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(25, 17)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(96, 17)
        Me.chkEnabled.TabIndex = 10
        Me.chkEnabled.Text = "Enable Add-on"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cboFieldSessionId)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.cboFieldSessionDate)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Location = New System.Drawing.Point(30, 193)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(405, 113)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Session Fields (mandatory):"
        '
        'cboFieldSessionId
        '
        Me.cboFieldSessionId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldSessionId.FormattingEnabled = True
        Me.cboFieldSessionId.Location = New System.Drawing.Point(137, 72)
        Me.cboFieldSessionId.Name = "cboFieldSessionId"
        Me.cboFieldSessionId.Size = New System.Drawing.Size(245, 21)
        Me.cboFieldSessionId.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(17, 75)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(59, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Session Id:"
        '
        'cboFieldSessionDate
        '
        Me.cboFieldSessionDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldSessionDate.FormattingEnabled = True
        Me.cboFieldSessionDate.Location = New System.Drawing.Point(137, 35)
        Me.cboFieldSessionDate.Name = "cboFieldSessionDate"
        Me.cboFieldSessionDate.Size = New System.Drawing.Size(245, 21)
        Me.cboFieldSessionDate.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(17, 38)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 13)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Session Date:"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(25, 46)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(476, 423)
        Me.TabControl1.TabIndex = 12
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(468, 361)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Authentication"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(468, 361)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "To BeyondTrust"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.cboImportRepAbandonedField)
        Me.TabPage3.Controls.Add(Me.Label21)
        Me.TabPage3.Controls.Add(Me.cboFieldSessionDuration)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.cboImportSecondaryRepresentativeField)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.cboImportRepImportedField)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.cboRepSurveyAnswerField5)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.cboRepSurveyAnswerField4)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.cboRepSurveyAnswerField3)
        Me.TabPage3.Controls.Add(Me.Label14)
        Me.TabPage3.Controls.Add(Me.cboRepSurveyAnswerField2)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.cboRepSurveyAnswerField1)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.cboImportRepRepresentativeField)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(468, 397)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Rep Survey"
        '
        'cboFieldSessionDuration
        '
        Me.cboFieldSessionDuration.CustomTableName = Nothing
        Me.cboFieldSessionDuration.DisplayMember = "DisplayName"
        Me.cboFieldSessionDuration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldSessionDuration.FormattingEnabled = True
        Me.cboFieldSessionDuration.HideReadonly = False
        Me.cboFieldSessionDuration.Location = New System.Drawing.Point(152, 97)
        Me.cboFieldSessionDuration.Name = "cboFieldSessionDuration"
        Me.cboFieldSessionDuration.ShowAnnualEventFields = False
        Me.cboFieldSessionDuration.ShowCalculatedFields = False
        Me.cboFieldSessionDuration.ShowCharacterFields = True
        Me.cboFieldSessionDuration.ShowCurrencyFields = False
        Me.cboFieldSessionDuration.ShowDateFields = False
        Me.cboFieldSessionDuration.ShowDateTimeFields = False
        Me.cboFieldSessionDuration.ShowDecimalFields = False
        Me.cboFieldSessionDuration.ShowDropDownFieldsOnly = False
        Me.cboFieldSessionDuration.ShowEMailFields = False
        Me.cboFieldSessionDuration.ShowInitialCapsFields = True
        Me.cboFieldSessionDuration.ShowLowercaseFields = True
        Me.cboFieldSessionDuration.ShowMemoFields = False
        Me.cboFieldSessionDuration.ShowNumberFields = False
        Me.cboFieldSessionDuration.ShowPhoneFields = False
        Me.cboFieldSessionDuration.ShowPictureFields = False
        Me.cboFieldSessionDuration.ShowRecordManagerField = False
        Me.cboFieldSessionDuration.ShowTimeFields = False
        Me.cboFieldSessionDuration.ShowUppercaseFields = True
        Me.cboFieldSessionDuration.ShowURLFields = False
        Me.cboFieldSessionDuration.ShowWithoutDropDownFieldsOnly = False
        Me.cboFieldSessionDuration.ShowYesNoFields = False
        Me.cboFieldSessionDuration.Size = New System.Drawing.Size(245, 21)
        Me.cboFieldSessionDuration.Sorted = True
        Me.cboFieldSessionDuration.TabIndex = 20
        Me.cboFieldSessionDuration.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Rep
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(32, 100)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(90, 13)
        Me.Label19.TabIndex = 19
        Me.Label19.Text = "Session Duration:"
        '
        'cboImportSecondaryRepresentativeField
        '
        Me.cboImportSecondaryRepresentativeField.CustomTableName = Nothing
        Me.cboImportSecondaryRepresentativeField.DisplayMember = "DisplayName"
        Me.cboImportSecondaryRepresentativeField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImportSecondaryRepresentativeField.FormattingEnabled = True
        Me.cboImportSecondaryRepresentativeField.HideReadonly = False
        Me.cboImportSecondaryRepresentativeField.Location = New System.Drawing.Point(152, 60)
        Me.cboImportSecondaryRepresentativeField.Name = "cboImportSecondaryRepresentativeField"
        Me.cboImportSecondaryRepresentativeField.ShowAnnualEventFields = False
        Me.cboImportSecondaryRepresentativeField.ShowCalculatedFields = False
        Me.cboImportSecondaryRepresentativeField.ShowCharacterFields = True
        Me.cboImportSecondaryRepresentativeField.ShowCurrencyFields = False
        Me.cboImportSecondaryRepresentativeField.ShowDateFields = False
        Me.cboImportSecondaryRepresentativeField.ShowDateTimeFields = False
        Me.cboImportSecondaryRepresentativeField.ShowDecimalFields = False
        Me.cboImportSecondaryRepresentativeField.ShowDropDownFieldsOnly = False
        Me.cboImportSecondaryRepresentativeField.ShowEMailFields = False
        Me.cboImportSecondaryRepresentativeField.ShowInitialCapsFields = True
        Me.cboImportSecondaryRepresentativeField.ShowLowercaseFields = True
        Me.cboImportSecondaryRepresentativeField.ShowMemoFields = False
        Me.cboImportSecondaryRepresentativeField.ShowNumberFields = False
        Me.cboImportSecondaryRepresentativeField.ShowPhoneFields = False
        Me.cboImportSecondaryRepresentativeField.ShowPictureFields = False
        Me.cboImportSecondaryRepresentativeField.ShowRecordManagerField = False
        Me.cboImportSecondaryRepresentativeField.ShowTimeFields = False
        Me.cboImportSecondaryRepresentativeField.ShowUppercaseFields = True
        Me.cboImportSecondaryRepresentativeField.ShowURLFields = False
        Me.cboImportSecondaryRepresentativeField.ShowWithoutDropDownFieldsOnly = False
        Me.cboImportSecondaryRepresentativeField.ShowYesNoFields = False
        Me.cboImportSecondaryRepresentativeField.Size = New System.Drawing.Size(245, 21)
        Me.cboImportSecondaryRepresentativeField.Sorted = True
        Me.cboImportSecondaryRepresentativeField.TabIndex = 18
        Me.cboImportSecondaryRepresentativeField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Rep
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(32, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Secondary Reps:"
        '
        'cboImportRepImportedField
        '
        Me.cboImportRepImportedField.CustomTableName = Nothing
        Me.cboImportRepImportedField.DisplayMember = "DisplayName"
        Me.cboImportRepImportedField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImportRepImportedField.FormattingEnabled = True
        Me.cboImportRepImportedField.HideReadonly = False
        Me.cboImportRepImportedField.Location = New System.Drawing.Point(152, 319)
        Me.cboImportRepImportedField.Name = "cboImportRepImportedField"
        Me.cboImportRepImportedField.ShowAnnualEventFields = False
        Me.cboImportRepImportedField.ShowCalculatedFields = False
        Me.cboImportRepImportedField.ShowCharacterFields = False
        Me.cboImportRepImportedField.ShowCurrencyFields = False
        Me.cboImportRepImportedField.ShowDateFields = False
        Me.cboImportRepImportedField.ShowDateTimeFields = False
        Me.cboImportRepImportedField.ShowDecimalFields = False
        Me.cboImportRepImportedField.ShowDropDownFieldsOnly = False
        Me.cboImportRepImportedField.ShowEMailFields = False
        Me.cboImportRepImportedField.ShowInitialCapsFields = False
        Me.cboImportRepImportedField.ShowLowercaseFields = False
        Me.cboImportRepImportedField.ShowMemoFields = False
        Me.cboImportRepImportedField.ShowNumberFields = False
        Me.cboImportRepImportedField.ShowPhoneFields = False
        Me.cboImportRepImportedField.ShowPictureFields = False
        Me.cboImportRepImportedField.ShowRecordManagerField = False
        Me.cboImportRepImportedField.ShowTimeFields = False
        Me.cboImportRepImportedField.ShowUppercaseFields = False
        Me.cboImportRepImportedField.ShowURLFields = False
        Me.cboImportRepImportedField.ShowWithoutDropDownFieldsOnly = False
        Me.cboImportRepImportedField.ShowYesNoFields = True
        Me.cboImportRepImportedField.Size = New System.Drawing.Size(245, 21)
        Me.cboImportRepImportedField.Sorted = True
        Me.cboImportRepImportedField.TabIndex = 16
        Me.cboImportRepImportedField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Rep
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(32, 322)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(51, 13)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "Imported:"
        '
        'cboRepSurveyAnswerField5
        '
        Me.cboRepSurveyAnswerField5.CustomTableName = Nothing
        Me.cboRepSurveyAnswerField5.DisplayMember = "DisplayName"
        Me.cboRepSurveyAnswerField5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRepSurveyAnswerField5.FormattingEnabled = True
        Me.cboRepSurveyAnswerField5.HideReadonly = False
        Me.cboRepSurveyAnswerField5.Location = New System.Drawing.Point(152, 282)
        Me.cboRepSurveyAnswerField5.Name = "cboRepSurveyAnswerField5"
        Me.cboRepSurveyAnswerField5.ShowAnnualEventFields = True
        Me.cboRepSurveyAnswerField5.ShowCalculatedFields = False
        Me.cboRepSurveyAnswerField5.ShowCharacterFields = True
        Me.cboRepSurveyAnswerField5.ShowCurrencyFields = True
        Me.cboRepSurveyAnswerField5.ShowDateFields = True
        Me.cboRepSurveyAnswerField5.ShowDateTimeFields = True
        Me.cboRepSurveyAnswerField5.ShowDecimalFields = True
        Me.cboRepSurveyAnswerField5.ShowDropDownFieldsOnly = False
        Me.cboRepSurveyAnswerField5.ShowEMailFields = True
        Me.cboRepSurveyAnswerField5.ShowInitialCapsFields = True
        Me.cboRepSurveyAnswerField5.ShowLowercaseFields = True
        Me.cboRepSurveyAnswerField5.ShowMemoFields = True
        Me.cboRepSurveyAnswerField5.ShowNumberFields = True
        Me.cboRepSurveyAnswerField5.ShowPhoneFields = True
        Me.cboRepSurveyAnswerField5.ShowPictureFields = False
        Me.cboRepSurveyAnswerField5.ShowRecordManagerField = False
        Me.cboRepSurveyAnswerField5.ShowTimeFields = True
        Me.cboRepSurveyAnswerField5.ShowUppercaseFields = True
        Me.cboRepSurveyAnswerField5.ShowURLFields = True
        Me.cboRepSurveyAnswerField5.ShowWithoutDropDownFieldsOnly = False
        Me.cboRepSurveyAnswerField5.ShowYesNoFields = True
        Me.cboRepSurveyAnswerField5.Size = New System.Drawing.Size(245, 21)
        Me.cboRepSurveyAnswerField5.Sorted = True
        Me.cboRepSurveyAnswerField5.TabIndex = 14
        Me.cboRepSurveyAnswerField5.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Rep
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(32, 285)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(54, 13)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "Answer 5:"
        '
        'cboRepSurveyAnswerField4
        '
        Me.cboRepSurveyAnswerField4.CustomTableName = Nothing
        Me.cboRepSurveyAnswerField4.DisplayMember = "DisplayName"
        Me.cboRepSurveyAnswerField4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRepSurveyAnswerField4.FormattingEnabled = True
        Me.cboRepSurveyAnswerField4.HideReadonly = False
        Me.cboRepSurveyAnswerField4.Location = New System.Drawing.Point(152, 245)
        Me.cboRepSurveyAnswerField4.Name = "cboRepSurveyAnswerField4"
        Me.cboRepSurveyAnswerField4.ShowAnnualEventFields = True
        Me.cboRepSurveyAnswerField4.ShowCalculatedFields = False
        Me.cboRepSurveyAnswerField4.ShowCharacterFields = True
        Me.cboRepSurveyAnswerField4.ShowCurrencyFields = True
        Me.cboRepSurveyAnswerField4.ShowDateFields = True
        Me.cboRepSurveyAnswerField4.ShowDateTimeFields = True
        Me.cboRepSurveyAnswerField4.ShowDecimalFields = True
        Me.cboRepSurveyAnswerField4.ShowDropDownFieldsOnly = False
        Me.cboRepSurveyAnswerField4.ShowEMailFields = True
        Me.cboRepSurveyAnswerField4.ShowInitialCapsFields = True
        Me.cboRepSurveyAnswerField4.ShowLowercaseFields = True
        Me.cboRepSurveyAnswerField4.ShowMemoFields = True
        Me.cboRepSurveyAnswerField4.ShowNumberFields = True
        Me.cboRepSurveyAnswerField4.ShowPhoneFields = True
        Me.cboRepSurveyAnswerField4.ShowPictureFields = False
        Me.cboRepSurveyAnswerField4.ShowRecordManagerField = False
        Me.cboRepSurveyAnswerField4.ShowTimeFields = True
        Me.cboRepSurveyAnswerField4.ShowUppercaseFields = True
        Me.cboRepSurveyAnswerField4.ShowURLFields = True
        Me.cboRepSurveyAnswerField4.ShowWithoutDropDownFieldsOnly = False
        Me.cboRepSurveyAnswerField4.ShowYesNoFields = True
        Me.cboRepSurveyAnswerField4.Size = New System.Drawing.Size(245, 21)
        Me.cboRepSurveyAnswerField4.Sorted = True
        Me.cboRepSurveyAnswerField4.TabIndex = 12
        Me.cboRepSurveyAnswerField4.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Rep
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(32, 248)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 13)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "Answer 4:"
        '
        'cboRepSurveyAnswerField3
        '
        Me.cboRepSurveyAnswerField3.CustomTableName = Nothing
        Me.cboRepSurveyAnswerField3.DisplayMember = "DisplayName"
        Me.cboRepSurveyAnswerField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRepSurveyAnswerField3.FormattingEnabled = True
        Me.cboRepSurveyAnswerField3.HideReadonly = False
        Me.cboRepSurveyAnswerField3.Location = New System.Drawing.Point(152, 208)
        Me.cboRepSurveyAnswerField3.Name = "cboRepSurveyAnswerField3"
        Me.cboRepSurveyAnswerField3.ShowAnnualEventFields = True
        Me.cboRepSurveyAnswerField3.ShowCalculatedFields = False
        Me.cboRepSurveyAnswerField3.ShowCharacterFields = True
        Me.cboRepSurveyAnswerField3.ShowCurrencyFields = True
        Me.cboRepSurveyAnswerField3.ShowDateFields = True
        Me.cboRepSurveyAnswerField3.ShowDateTimeFields = True
        Me.cboRepSurveyAnswerField3.ShowDecimalFields = True
        Me.cboRepSurveyAnswerField3.ShowDropDownFieldsOnly = False
        Me.cboRepSurveyAnswerField3.ShowEMailFields = True
        Me.cboRepSurveyAnswerField3.ShowInitialCapsFields = True
        Me.cboRepSurveyAnswerField3.ShowLowercaseFields = True
        Me.cboRepSurveyAnswerField3.ShowMemoFields = True
        Me.cboRepSurveyAnswerField3.ShowNumberFields = True
        Me.cboRepSurveyAnswerField3.ShowPhoneFields = False
        Me.cboRepSurveyAnswerField3.ShowPictureFields = True
        Me.cboRepSurveyAnswerField3.ShowRecordManagerField = False
        Me.cboRepSurveyAnswerField3.ShowTimeFields = True
        Me.cboRepSurveyAnswerField3.ShowUppercaseFields = True
        Me.cboRepSurveyAnswerField3.ShowURLFields = True
        Me.cboRepSurveyAnswerField3.ShowWithoutDropDownFieldsOnly = False
        Me.cboRepSurveyAnswerField3.ShowYesNoFields = True
        Me.cboRepSurveyAnswerField3.Size = New System.Drawing.Size(245, 21)
        Me.cboRepSurveyAnswerField3.Sorted = True
        Me.cboRepSurveyAnswerField3.TabIndex = 10
        Me.cboRepSurveyAnswerField3.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Rep
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(32, 211)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(54, 13)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Answer 3:"
        '
        'cboRepSurveyAnswerField2
        '
        Me.cboRepSurveyAnswerField2.CustomTableName = Nothing
        Me.cboRepSurveyAnswerField2.DisplayMember = "DisplayName"
        Me.cboRepSurveyAnswerField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRepSurveyAnswerField2.FormattingEnabled = True
        Me.cboRepSurveyAnswerField2.HideReadonly = False
        Me.cboRepSurveyAnswerField2.Location = New System.Drawing.Point(152, 171)
        Me.cboRepSurveyAnswerField2.Name = "cboRepSurveyAnswerField2"
        Me.cboRepSurveyAnswerField2.ShowAnnualEventFields = True
        Me.cboRepSurveyAnswerField2.ShowCalculatedFields = False
        Me.cboRepSurveyAnswerField2.ShowCharacterFields = True
        Me.cboRepSurveyAnswerField2.ShowCurrencyFields = True
        Me.cboRepSurveyAnswerField2.ShowDateFields = True
        Me.cboRepSurveyAnswerField2.ShowDateTimeFields = True
        Me.cboRepSurveyAnswerField2.ShowDecimalFields = True
        Me.cboRepSurveyAnswerField2.ShowDropDownFieldsOnly = False
        Me.cboRepSurveyAnswerField2.ShowEMailFields = True
        Me.cboRepSurveyAnswerField2.ShowInitialCapsFields = True
        Me.cboRepSurveyAnswerField2.ShowLowercaseFields = True
        Me.cboRepSurveyAnswerField2.ShowMemoFields = True
        Me.cboRepSurveyAnswerField2.ShowNumberFields = True
        Me.cboRepSurveyAnswerField2.ShowPhoneFields = True
        Me.cboRepSurveyAnswerField2.ShowPictureFields = False
        Me.cboRepSurveyAnswerField2.ShowRecordManagerField = False
        Me.cboRepSurveyAnswerField2.ShowTimeFields = True
        Me.cboRepSurveyAnswerField2.ShowUppercaseFields = True
        Me.cboRepSurveyAnswerField2.ShowURLFields = True
        Me.cboRepSurveyAnswerField2.ShowWithoutDropDownFieldsOnly = False
        Me.cboRepSurveyAnswerField2.ShowYesNoFields = True
        Me.cboRepSurveyAnswerField2.Size = New System.Drawing.Size(245, 21)
        Me.cboRepSurveyAnswerField2.Sorted = True
        Me.cboRepSurveyAnswerField2.TabIndex = 8
        Me.cboRepSurveyAnswerField2.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Rep
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(32, 174)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(54, 13)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "Answer 2:"
        '
        'cboRepSurveyAnswerField1
        '
        Me.cboRepSurveyAnswerField1.CustomTableName = Nothing
        Me.cboRepSurveyAnswerField1.DisplayMember = "DisplayName"
        Me.cboRepSurveyAnswerField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRepSurveyAnswerField1.FormattingEnabled = True
        Me.cboRepSurveyAnswerField1.HideReadonly = False
        Me.cboRepSurveyAnswerField1.Location = New System.Drawing.Point(152, 134)
        Me.cboRepSurveyAnswerField1.Name = "cboRepSurveyAnswerField1"
        Me.cboRepSurveyAnswerField1.ShowAnnualEventFields = True
        Me.cboRepSurveyAnswerField1.ShowCalculatedFields = False
        Me.cboRepSurveyAnswerField1.ShowCharacterFields = True
        Me.cboRepSurveyAnswerField1.ShowCurrencyFields = True
        Me.cboRepSurveyAnswerField1.ShowDateFields = True
        Me.cboRepSurveyAnswerField1.ShowDateTimeFields = True
        Me.cboRepSurveyAnswerField1.ShowDecimalFields = True
        Me.cboRepSurveyAnswerField1.ShowDropDownFieldsOnly = False
        Me.cboRepSurveyAnswerField1.ShowEMailFields = True
        Me.cboRepSurveyAnswerField1.ShowInitialCapsFields = True
        Me.cboRepSurveyAnswerField1.ShowLowercaseFields = True
        Me.cboRepSurveyAnswerField1.ShowMemoFields = True
        Me.cboRepSurveyAnswerField1.ShowNumberFields = True
        Me.cboRepSurveyAnswerField1.ShowPhoneFields = True
        Me.cboRepSurveyAnswerField1.ShowPictureFields = False
        Me.cboRepSurveyAnswerField1.ShowRecordManagerField = False
        Me.cboRepSurveyAnswerField1.ShowTimeFields = True
        Me.cboRepSurveyAnswerField1.ShowUppercaseFields = True
        Me.cboRepSurveyAnswerField1.ShowURLFields = True
        Me.cboRepSurveyAnswerField1.ShowWithoutDropDownFieldsOnly = False
        Me.cboRepSurveyAnswerField1.ShowYesNoFields = True
        Me.cboRepSurveyAnswerField1.Size = New System.Drawing.Size(245, 21)
        Me.cboRepSurveyAnswerField1.Sorted = True
        Me.cboRepSurveyAnswerField1.TabIndex = 13
        Me.cboRepSurveyAnswerField1.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Rep
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(32, 137)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(54, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Answer 1:"
        '
        'cboImportRepRepresentativeField
        '
        Me.cboImportRepRepresentativeField.CustomTableName = Nothing
        Me.cboImportRepRepresentativeField.DisplayMember = "DisplayName"
        Me.cboImportRepRepresentativeField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImportRepRepresentativeField.FormattingEnabled = True
        Me.cboImportRepRepresentativeField.HideReadonly = False
        Me.cboImportRepRepresentativeField.Location = New System.Drawing.Point(152, 23)
        Me.cboImportRepRepresentativeField.Name = "cboImportRepRepresentativeField"
        Me.cboImportRepRepresentativeField.ShowAnnualEventFields = False
        Me.cboImportRepRepresentativeField.ShowCalculatedFields = False
        Me.cboImportRepRepresentativeField.ShowCharacterFields = True
        Me.cboImportRepRepresentativeField.ShowCurrencyFields = False
        Me.cboImportRepRepresentativeField.ShowDateFields = False
        Me.cboImportRepRepresentativeField.ShowDateTimeFields = False
        Me.cboImportRepRepresentativeField.ShowDecimalFields = False
        Me.cboImportRepRepresentativeField.ShowDropDownFieldsOnly = False
        Me.cboImportRepRepresentativeField.ShowEMailFields = False
        Me.cboImportRepRepresentativeField.ShowInitialCapsFields = True
        Me.cboImportRepRepresentativeField.ShowLowercaseFields = True
        Me.cboImportRepRepresentativeField.ShowMemoFields = False
        Me.cboImportRepRepresentativeField.ShowNumberFields = False
        Me.cboImportRepRepresentativeField.ShowPhoneFields = False
        Me.cboImportRepRepresentativeField.ShowPictureFields = False
        Me.cboImportRepRepresentativeField.ShowRecordManagerField = False
        Me.cboImportRepRepresentativeField.ShowTimeFields = False
        Me.cboImportRepRepresentativeField.ShowUppercaseFields = True
        Me.cboImportRepRepresentativeField.ShowURLFields = False
        Me.cboImportRepRepresentativeField.ShowWithoutDropDownFieldsOnly = False
        Me.cboImportRepRepresentativeField.ShowYesNoFields = False
        Me.cboImportRepRepresentativeField.Size = New System.Drawing.Size(245, 21)
        Me.cboImportRepRepresentativeField.Sorted = True
        Me.cboImportRepRepresentativeField.TabIndex = 4
        Me.cboImportRepRepresentativeField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Rep
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(32, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Primary Rep:"
        '
        'cboImportRepAbandonedField
        '
        Me.cboImportRepAbandonedField.CustomTableName = Nothing
        Me.cboImportRepAbandonedField.DisplayMember = "DisplayName"
        Me.cboImportRepAbandonedField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImportRepAbandonedField.FormattingEnabled = True
        Me.cboImportRepAbandonedField.HideReadonly = False
        Me.cboImportRepAbandonedField.Location = New System.Drawing.Point(152, 355)
        Me.cboImportRepAbandonedField.Name = "cboImportRepAbandonedField"
        Me.cboImportRepAbandonedField.ShowAnnualEventFields = False
        Me.cboImportRepAbandonedField.ShowCalculatedFields = False
        Me.cboImportRepAbandonedField.ShowCharacterFields = False
        Me.cboImportRepAbandonedField.ShowCurrencyFields = False
        Me.cboImportRepAbandonedField.ShowDateFields = False
        Me.cboImportRepAbandonedField.ShowDateTimeFields = False
        Me.cboImportRepAbandonedField.ShowDecimalFields = False
        Me.cboImportRepAbandonedField.ShowDropDownFieldsOnly = False
        Me.cboImportRepAbandonedField.ShowEMailFields = False
        Me.cboImportRepAbandonedField.ShowInitialCapsFields = False
        Me.cboImportRepAbandonedField.ShowLowercaseFields = False
        Me.cboImportRepAbandonedField.ShowMemoFields = False
        Me.cboImportRepAbandonedField.ShowNumberFields = False
        Me.cboImportRepAbandonedField.ShowPhoneFields = False
        Me.cboImportRepAbandonedField.ShowPictureFields = False
        Me.cboImportRepAbandonedField.ShowRecordManagerField = False
        Me.cboImportRepAbandonedField.ShowTimeFields = False
        Me.cboImportRepAbandonedField.ShowUppercaseFields = False
        Me.cboImportRepAbandonedField.ShowURLFields = False
        Me.cboImportRepAbandonedField.ShowWithoutDropDownFieldsOnly = False
        Me.cboImportRepAbandonedField.ShowYesNoFields = True
        Me.cboImportRepAbandonedField.Size = New System.Drawing.Size(245, 21)
        Me.cboImportRepAbandonedField.Sorted = True
        Me.cboImportRepAbandonedField.TabIndex = 22
        Me.cboImportRepAbandonedField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Rep
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(32, 358)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(65, 13)
        Me.Label21.TabIndex = 21
        Me.Label21.Text = "Abandoned:"
        '
        'frmBeyondTrust
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 492)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBeyondTrust"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "BeyondTrust Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSecretKey As System.Windows.Forms.TextBox
    Friend WithEvents txtCustomUrl As System.Windows.Forms.TextBox
    Friend WithEvents txtClientId As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboFieldRepresentatives As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboFieldProblemDescription As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboFieldIssues As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboFieldName As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cboFieldSessionId As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboFieldSessionDate As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents cboRepSurveyAnswerField5 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cboRepSurveyAnswerField4 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboRepSurveyAnswerField3 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboRepSurveyAnswerField2 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboRepSurveyAnswerField1 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboImportRepRepresentativeField As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents cboImportRepImportedField As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtTeamId As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboFieldSessionDuration As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cboImportSecondaryRepresentativeField As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboFieldCompany As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cboImportRepAbandonedField As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label21 As System.Windows.Forms.Label
End Class
