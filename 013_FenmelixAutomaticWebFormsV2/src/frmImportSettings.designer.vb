Partial Class frmImportSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportSettings))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkCreateHistory = New System.Windows.Forms.CheckBox()
        Me.txtHistoryRegardingSyntax = New System.Windows.Forms.TextBox()
        Me.cboHistoryResults = New System.Windows.Forms.ComboBox()
        Me.gbHistory = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.label13 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkAddToGroup = New System.Windows.Forms.CheckBox()
        Me.gbGroup = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rbNewGroup = New System.Windows.Forms.RadioButton()
        Me.rbExistingGroup = New System.Windows.Forms.RadioButton()
        Me.txtNewGroupSyntax = New System.Windows.Forms.TextBox()
        Me.cboGroups = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkDisplayLookup = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.tc = New System.Windows.Forms.TabControl()
        Me.tpDuplicateChecking = New System.Windows.Forms.TabPage()
        Me.gbDuplicateAction = New System.Windows.Forms.GroupBox()
        Me.rbUpdateOnlyIfOneMatch = New System.Windows.Forms.RadioButton()
        Me.rbAlwaysIgnore = New System.Windows.Forms.RadioButton()
        Me.rbAlwaysAsk = New System.Windows.Forms.RadioButton()
        Me.cboDup3 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDup2 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboDup1 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tpRecordManager = New System.Windows.Forms.TabPage()
        Me.chkRecordManager = New System.Windows.Forms.CheckBox()
        Me.gbRecordManager = New System.Windows.Forms.GroupBox()
        Me.rbRMParentRecMgr = New System.Windows.Forms.RadioButton()
        Me.btnRMTurns = New System.Windows.Forms.Button()
        Me.btnRMValues = New System.Windows.Forms.Button()
        Me.cboRMFormFields = New System.Windows.Forms.ComboBox()
        Me.rbRMTurnBased = New System.Windows.Forms.RadioButton()
        Me.rbRMSpecificUser = New System.Windows.Forms.RadioButton()
        Me.cboRMUsers = New Fenmelix.ACTExpo.Controls.cboACTUsers()
        Me.rbRMFieldBased = New System.Windows.Forms.RadioButton()
        Me.rbRMCurrentUser = New System.Windows.Forms.RadioButton()
        Me.tpActivity = New System.Windows.Forms.TabPage()
        Me.cboCreationType = New System.Windows.Forms.ComboBox()
        Me.chkCreateActivity = New System.Windows.Forms.CheckBox()
        Me.gbActivitySeries = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.updActivitySeriesDaysAfterImport = New System.Windows.Forms.NumericUpDown()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.rbActivitySeriesSpecificUser = New System.Windows.Forms.RadioButton()
        Me.rbActivitySeriesRecordManager = New System.Windows.Forms.RadioButton()
        Me.cboActivitySeriesScheduledFor = New Fenmelix.ACTExpo.Controls.cboACTUsers()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboActivitySeries = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.gbActivity = New System.Windows.Forms.GroupBox()
        Me.btnEditSubject = New System.Windows.Forms.Button()
        Me.rbActivitySpecificUser = New System.Windows.Forms.RadioButton()
        Me.rbActivityRecordManager = New System.Windows.Forms.RadioButton()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.picColor = New System.Windows.Forms.PictureBox()
        Me.cboLeadTimes = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboActivityPriority = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.updDuration = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chkTimeless = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboActivityAMPM = New System.Windows.Forms.ComboBox()
        Me.cboActivityMinutes = New System.Windows.Forms.ComboBox()
        Me.cboActivityHour = New System.Windows.Forms.ComboBox()
        Me.cboActivityScheduledFor = New Fenmelix.ACTExpo.Controls.cboACTUsers()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtActivityRegarding = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboActivityType = New System.Windows.Forms.ComboBox()
        Me.updActivityDaysAfterImport = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tpGroup = New System.Windows.Forms.TabPage()
        Me.tpHistoryRecord = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkCreateHistoryOptin = New System.Windows.Forms.CheckBox()
        Me.cboHistoryResultsOptin = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.tpConsents = New System.Windows.Forms.TabPage()
        Me.lbNoConsentCheckbox = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkCreateHistoryConsent = New System.Windows.Forms.CheckBox()
        Me.cboHistoryResultsConsents = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.tpLookup = New System.Windows.Forms.TabPage()
        Me.lbLookupDisabled = New System.Windows.Forms.Label()
        Me.lbFormName = New System.Windows.Forms.Label()
        Me.cboForms = New System.Windows.Forms.ComboBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.chkNonAdmin = New System.Windows.Forms.CheckBox()
        Me.chkIsAutomatic = New System.Windows.Forms.CheckBox()
        Me.gbHistory.SuspendLayout()
        Me.gbGroup.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tc.SuspendLayout()
        Me.tpDuplicateChecking.SuspendLayout()
        Me.gbDuplicateAction.SuspendLayout()
        Me.tpRecordManager.SuspendLayout()
        Me.gbRecordManager.SuspendLayout()
        Me.tpActivity.SuspendLayout()
        Me.gbActivitySeries.SuspendLayout()
        CType(Me.updActivitySeriesDaysAfterImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbActivity.SuspendLayout()
        CType(Me.picColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updActivityDaysAfterImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGroup.SuspendLayout()
        Me.tpHistoryRecord.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpConsents.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tpLookup.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(571, 14)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(571, 43)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkCreateHistory
        '
        Me.chkCreateHistory.AutoSize = True
        Me.chkCreateHistory.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCreateHistory.Location = New System.Drawing.Point(20, 13)
        Me.chkCreateHistory.Name = "chkCreateHistory"
        Me.chkCreateHistory.Size = New System.Drawing.Size(266, 18)
        Me.chkCreateHistory.TabIndex = 2
        Me.chkCreateHistory.Text = "Create a History record for each imported Record:"
        Me.chkCreateHistory.UseVisualStyleBackColor = True
        '
        'txtHistoryRegardingSyntax
        '
        Me.txtHistoryRegardingSyntax.Location = New System.Drawing.Point(121, 55)
        Me.txtHistoryRegardingSyntax.Name = "txtHistoryRegardingSyntax"
        Me.txtHistoryRegardingSyntax.Size = New System.Drawing.Size(259, 20)
        Me.txtHistoryRegardingSyntax.TabIndex = 4
        '
        'cboHistoryResults
        '
        Me.cboHistoryResults.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHistoryResults.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboHistoryResults.FormattingEnabled = True
        Me.cboHistoryResults.Location = New System.Drawing.Point(121, 26)
        Me.cboHistoryResults.Name = "cboHistoryResults"
        Me.cboHistoryResults.Size = New System.Drawing.Size(259, 21)
        Me.cboHistoryResults.Sorted = True
        Me.cboHistoryResults.TabIndex = 5
        '
        'gbHistory
        '
        Me.gbHistory.Controls.Add(Me.Label29)
        Me.gbHistory.Controls.Add(Me.Label28)
        Me.gbHistory.Controls.Add(Me.Label27)
        Me.gbHistory.Controls.Add(Me.Label24)
        Me.gbHistory.Controls.Add(Me.label13)
        Me.gbHistory.Controls.Add(Me.Label2)
        Me.gbHistory.Controls.Add(Me.txtHistoryRegardingSyntax)
        Me.gbHistory.Controls.Add(Me.Label1)
        Me.gbHistory.Controls.Add(Me.cboHistoryResults)
        Me.gbHistory.Enabled = False
        Me.gbHistory.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbHistory.Location = New System.Drawing.Point(20, 15)
        Me.gbHistory.Name = "gbHistory"
        Me.gbHistory.Size = New System.Drawing.Size(435, 123)
        Me.gbHistory.TabIndex = 6
        Me.gbHistory.TabStop = False
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Image = CType(resources.GetObject("Label29.Image"), System.Drawing.Image)
        Me.Label29.Location = New System.Drawing.Point(272, -2)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(19, 23)
        Me.Label29.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.Label29, "It is recommended for sign-up forms in case you end up needing to prove you did r" & _
        "eceive a sign-up request.")
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Image = CType(resources.GetObject("Label28.Image"), System.Drawing.Image)
        Me.Label28.Location = New System.Drawing.Point(301, 84)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(19, 25)
        Me.Label28.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.Label28, "The IP Address may not always be detectable.")
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(118, 89)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(175, 13)
        Me.Label27.TabIndex = 12
        Me.Label27.Text = "IP Address and Submit Date && Time"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(22, 89)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(42, 13)
        Me.Label24.TabIndex = 11
        Me.Label24.Text = "Details:"
        '
        'label13
        '
        Me.label13.BackColor = System.Drawing.Color.Transparent
        Me.label13.Image = CType(resources.GetObject("label13.Image"), System.Drawing.Image)
        Me.label13.Location = New System.Drawing.Point(383, 55)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(19, 25)
        Me.label13.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.label13, "You may use [Name] as placeholder for the name of the form.")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Regarding:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Result:"
        '
        'chkAddToGroup
        '
        Me.chkAddToGroup.AutoSize = True
        Me.chkAddToGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAddToGroup.Location = New System.Drawing.Point(20, 13)
        Me.chkAddToGroup.Name = "chkAddToGroup"
        Me.chkAddToGroup.Size = New System.Drawing.Size(172, 18)
        Me.chkAddToGroup.TabIndex = 7
        Me.chkAddToGroup.Text = "Add the imported Contacts to:"
        Me.chkAddToGroup.UseVisualStyleBackColor = True
        '
        'gbGroup
        '
        Me.gbGroup.Controls.Add(Me.Label3)
        Me.gbGroup.Controls.Add(Me.rbNewGroup)
        Me.gbGroup.Controls.Add(Me.rbExistingGroup)
        Me.gbGroup.Controls.Add(Me.txtNewGroupSyntax)
        Me.gbGroup.Controls.Add(Me.cboGroups)
        Me.gbGroup.Enabled = False
        Me.gbGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbGroup.Location = New System.Drawing.Point(20, 15)
        Me.gbGroup.Name = "gbGroup"
        Me.gbGroup.Size = New System.Drawing.Size(414, 123)
        Me.gbGroup.TabIndex = 8
        Me.gbGroup.TabStop = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Image = CType(resources.GetObject("Label3.Image"), System.Drawing.Image)
        Me.Label3.Location = New System.Drawing.Point(383, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 25)
        Me.Label3.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'rbNewGroup
        '
        Me.rbNewGroup.AutoSize = True
        Me.rbNewGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbNewGroup.Location = New System.Drawing.Point(25, 38)
        Me.rbNewGroup.Name = "rbNewGroup"
        Me.rbNewGroup.Size = New System.Drawing.Size(73, 18)
        Me.rbNewGroup.TabIndex = 9
        Me.rbNewGroup.Text = "A Group:"
        Me.rbNewGroup.UseVisualStyleBackColor = True
        '
        'rbExistingGroup
        '
        Me.rbExistingGroup.AutoSize = True
        Me.rbExistingGroup.Checked = True
        Me.rbExistingGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbExistingGroup.Location = New System.Drawing.Point(25, 75)
        Me.rbExistingGroup.Name = "rbExistingGroup"
        Me.rbExistingGroup.Size = New System.Drawing.Size(86, 18)
        Me.rbExistingGroup.TabIndex = 8
        Me.rbExistingGroup.TabStop = True
        Me.rbExistingGroup.Text = "This Group:"
        Me.rbExistingGroup.UseVisualStyleBackColor = True
        '
        'txtNewGroupSyntax
        '
        Me.txtNewGroupSyntax.Location = New System.Drawing.Point(121, 38)
        Me.txtNewGroupSyntax.Name = "txtNewGroupSyntax"
        Me.txtNewGroupSyntax.Size = New System.Drawing.Size(259, 20)
        Me.txtNewGroupSyntax.TabIndex = 4
        '
        'cboGroups
        '
        Me.cboGroups.FormattingEnabled = True
        Me.cboGroups.Location = New System.Drawing.Point(121, 74)
        Me.cboGroups.Name = "cboGroups"
        Me.cboGroups.Size = New System.Drawing.Size(259, 21)
        Me.cboGroups.TabIndex = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkDisplayLookup)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(20, 15)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(414, 75)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "When completed:"
        '
        'chkDisplayLookup
        '
        Me.chkDisplayLookup.AutoSize = True
        Me.chkDisplayLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDisplayLookup.Location = New System.Drawing.Point(26, 34)
        Me.chkDisplayLookup.Name = "chkDisplayLookup"
        Me.chkDisplayLookup.Size = New System.Drawing.Size(263, 18)
        Me.chkDisplayLookup.TabIndex = 0
        Me.chkDisplayLookup.Text = "Lookup the imported Records when run manually"
        Me.chkDisplayLookup.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.Location = New System.Drawing.Point(232, -20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(19, 23)
        Me.Label4.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.Label4, "Recorded Opt-In Details include the date, time and IP address of both Opt-Ins.")
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Image = CType(resources.GetObject("Label26.Image"), System.Drawing.Image)
        Me.Label26.Location = New System.Drawing.Point(242, -3)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(19, 23)
        Me.Label26.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.Label26, "Recorded Opt-In Details include the date, time and IP address (of both Opt-Ins " & _
        vbCrLf & "if the form is double opt-in)")
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Image = CType(resources.GetObject("Label31.Image"), System.Drawing.Image)
        Me.Label31.Location = New System.Drawing.Point(505, 9)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(19, 25)
        Me.Label31.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.Label31, "This feature is still at a Beta stage. Please report any issue by opening a ticke" & _
        "t at http://support.example")
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Image = CType(resources.GetObject("Label30.Image"), System.Drawing.Image)
        Me.Label30.Location = New System.Drawing.Point(242, -3)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(19, 23)
        Me.Label30.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.Label30, "Recorded Consent Details include the date, time and IP address (of both Opt-Ins " & _
        vbCrLf & "if the form is double opt-in)")
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Image = CType(resources.GetObject("Label33.Image"), System.Drawing.Image)
        Me.Label33.Location = New System.Drawing.Point(232, -20)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(19, 23)
        Me.Label33.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.Label33, "Recorded Opt-In Details include the date, time and IP address of both Opt-Ins.")
        '
        'tc
        '
        Me.tc.Controls.Add(Me.tpDuplicateChecking)
        Me.tc.Controls.Add(Me.tpRecordManager)
        Me.tc.Controls.Add(Me.tpActivity)
        Me.tc.Controls.Add(Me.tpGroup)
        Me.tc.Controls.Add(Me.tpHistoryRecord)
        Me.tc.Controls.Add(Me.tpConsents)
        Me.tc.Controls.Add(Me.tpLookup)
        Me.tc.Location = New System.Drawing.Point(12, 43)
        Me.tc.Name = "tc"
        Me.tc.SelectedIndex = 0
        Me.tc.Size = New System.Drawing.Size(553, 282)
        Me.tc.TabIndex = 10
        '
        'tpDuplicateChecking
        '
        Me.tpDuplicateChecking.BackColor = System.Drawing.SystemColors.Control
        Me.tpDuplicateChecking.Controls.Add(Me.gbDuplicateAction)
        Me.tpDuplicateChecking.Controls.Add(Me.cboDup3)
        Me.tpDuplicateChecking.Controls.Add(Me.Label6)
        Me.tpDuplicateChecking.Controls.Add(Me.cboDup2)
        Me.tpDuplicateChecking.Controls.Add(Me.Label5)
        Me.tpDuplicateChecking.Controls.Add(Me.cboDup1)
        Me.tpDuplicateChecking.Controls.Add(Me.Label7)
        Me.tpDuplicateChecking.Location = New System.Drawing.Point(4, 22)
        Me.tpDuplicateChecking.Name = "tpDuplicateChecking"
        Me.tpDuplicateChecking.Size = New System.Drawing.Size(545, 256)
        Me.tpDuplicateChecking.TabIndex = 2
        Me.tpDuplicateChecking.Text = "Duplicate Checking"
        '
        'gbDuplicateAction
        '
        Me.gbDuplicateAction.Controls.Add(Me.rbUpdateOnlyIfOneMatch)
        Me.gbDuplicateAction.Controls.Add(Me.rbAlwaysIgnore)
        Me.gbDuplicateAction.Controls.Add(Me.rbAlwaysAsk)
        Me.gbDuplicateAction.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbDuplicateAction.Location = New System.Drawing.Point(15, 115)
        Me.gbDuplicateAction.Name = "gbDuplicateAction"
        Me.gbDuplicateAction.Size = New System.Drawing.Size(361, 109)
        Me.gbDuplicateAction.TabIndex = 9
        Me.gbDuplicateAction.TabStop = False
        Me.gbDuplicateAction.Text = "Action when duplicate found:"
        '
        'rbUpdateOnlyIfOneMatch
        '
        Me.rbUpdateOnlyIfOneMatch.AutoSize = True
        Me.rbUpdateOnlyIfOneMatch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbUpdateOnlyIfOneMatch.Location = New System.Drawing.Point(15, 48)
        Me.rbUpdateOnlyIfOneMatch.Name = "rbUpdateOnlyIfOneMatch"
        Me.rbUpdateOnlyIfOneMatch.Size = New System.Drawing.Size(249, 18)
        Me.rbUpdateOnlyIfOneMatch.TabIndex = 2
        Me.rbUpdateOnlyIfOneMatch.TabStop = True
        Me.rbUpdateOnlyIfOneMatch.Text = "Update Found Duplicate if unique (No Prompt)"
        Me.rbUpdateOnlyIfOneMatch.UseVisualStyleBackColor = True
        '
        'rbAlwaysIgnore
        '
        Me.rbAlwaysIgnore.AutoSize = True
        Me.rbAlwaysIgnore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAlwaysIgnore.Location = New System.Drawing.Point(15, 71)
        Me.rbAlwaysIgnore.Name = "rbAlwaysIgnore"
        Me.rbAlwaysIgnore.Size = New System.Drawing.Size(207, 18)
        Me.rbAlwaysIgnore.TabIndex = 1
        Me.rbAlwaysIgnore.TabStop = True
        Me.rbAlwaysIgnore.Text = "Always Ignore New Data (No Prompt)"
        Me.rbAlwaysIgnore.UseVisualStyleBackColor = True
        '
        'rbAlwaysAsk
        '
        Me.rbAlwaysAsk.AutoSize = True
        Me.rbAlwaysAsk.Checked = True
        Me.rbAlwaysAsk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAlwaysAsk.Location = New System.Drawing.Point(15, 25)
        Me.rbAlwaysAsk.Name = "rbAlwaysAsk"
        Me.rbAlwaysAsk.Size = New System.Drawing.Size(206, 18)
        Me.rbAlwaysAsk.TabIndex = 0
        Me.rbAlwaysAsk.TabStop = True
        Me.rbAlwaysAsk.Text = "Always Prompt User (Recommended)"
        Me.rbAlwaysAsk.UseVisualStyleBackColor = True
        '
        'cboDup3
        '
        Me.cboDup3.Enabled = False
        Me.cboDup3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboDup3.FormattingEnabled = True
        Me.cboDup3.Location = New System.Drawing.Point(119, 79)
        Me.cboDup3.Name = "cboDup3"
        Me.cboDup3.Size = New System.Drawing.Size(257, 21)
        Me.cboDup3.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 82)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Then on:"
        '
        'cboDup2
        '
        Me.cboDup2.Enabled = False
        Me.cboDup2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboDup2.FormattingEnabled = True
        Me.cboDup2.Location = New System.Drawing.Point(119, 48)
        Me.cboDup2.Name = "cboDup2"
        Me.cboDup2.Size = New System.Drawing.Size(257, 21)
        Me.cboDup2.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Then on:"
        '
        'cboDup1
        '
        Me.cboDup1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboDup1.FormattingEnabled = True
        Me.cboDup1.Location = New System.Drawing.Point(119, 20)
        Me.cboDup1.Name = "cboDup1"
        Me.cboDup1.Size = New System.Drawing.Size(257, 21)
        Me.cboDup1.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(93, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Match records on:"
        '
        'tpRecordManager
        '
        Me.tpRecordManager.BackColor = System.Drawing.SystemColors.Control
        Me.tpRecordManager.Controls.Add(Me.chkRecordManager)
        Me.tpRecordManager.Controls.Add(Me.gbRecordManager)
        Me.tpRecordManager.Location = New System.Drawing.Point(4, 22)
        Me.tpRecordManager.Name = "tpRecordManager"
        Me.tpRecordManager.Padding = New System.Windows.Forms.Padding(3)
        Me.tpRecordManager.Size = New System.Drawing.Size(545, 256)
        Me.tpRecordManager.TabIndex = 7
        Me.tpRecordManager.Text = "Record Manager"
        '
        'chkRecordManager
        '
        Me.chkRecordManager.AutoSize = True
        Me.chkRecordManager.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRecordManager.Location = New System.Drawing.Point(20, 13)
        Me.chkRecordManager.Name = "chkRecordManager"
        Me.chkRecordManager.Size = New System.Drawing.Size(156, 18)
        Me.chkRecordManager.TabIndex = 0
        Me.chkRecordManager.Text = "Record Manager Settings:"
        Me.chkRecordManager.UseVisualStyleBackColor = True
        '
        'gbRecordManager
        '
        Me.gbRecordManager.Controls.Add(Me.rbRMParentRecMgr)
        Me.gbRecordManager.Controls.Add(Me.btnRMTurns)
        Me.gbRecordManager.Controls.Add(Me.btnRMValues)
        Me.gbRecordManager.Controls.Add(Me.cboRMFormFields)
        Me.gbRecordManager.Controls.Add(Me.rbRMTurnBased)
        Me.gbRecordManager.Controls.Add(Me.rbRMSpecificUser)
        Me.gbRecordManager.Controls.Add(Me.cboRMUsers)
        Me.gbRecordManager.Controls.Add(Me.rbRMFieldBased)
        Me.gbRecordManager.Controls.Add(Me.rbRMCurrentUser)
        Me.gbRecordManager.Enabled = False
        Me.gbRecordManager.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbRecordManager.Location = New System.Drawing.Point(20, 15)
        Me.gbRecordManager.Name = "gbRecordManager"
        Me.gbRecordManager.Size = New System.Drawing.Size(495, 218)
        Me.gbRecordManager.TabIndex = 0
        Me.gbRecordManager.TabStop = False
        '
        'rbRMParentRecMgr
        '
        Me.rbRMParentRecMgr.AutoSize = True
        Me.rbRMParentRecMgr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbRMParentRecMgr.Location = New System.Drawing.Point(21, 175)
        Me.rbRMParentRecMgr.Name = "rbRMParentRecMgr"
        Me.rbRMParentRecMgr.Size = New System.Drawing.Size(176, 18)
        Me.rbRMParentRecMgr.TabIndex = 21
        Me.rbRMParentRecMgr.Text = "Set to Parent Record Manager"
        Me.rbRMParentRecMgr.UseVisualStyleBackColor = True
        Me.rbRMParentRecMgr.Visible = False
        '
        'btnRMTurns
        '
        Me.btnRMTurns.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRMTurns.Location = New System.Drawing.Point(221, 135)
        Me.btnRMTurns.Name = "btnRMTurns"
        Me.btnRMTurns.Size = New System.Drawing.Size(75, 23)
        Me.btnRMTurns.TabIndex = 20
        Me.btnRMTurns.Text = "Turns..."
        Me.btnRMTurns.UseVisualStyleBackColor = True
        '
        'btnRMValues
        '
        Me.btnRMValues.Enabled = False
        Me.btnRMValues.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRMValues.Location = New System.Drawing.Point(393, 100)
        Me.btnRMValues.Name = "btnRMValues"
        Me.btnRMValues.Size = New System.Drawing.Size(75, 23)
        Me.btnRMValues.TabIndex = 19
        Me.btnRMValues.Text = "Values..."
        Me.btnRMValues.UseVisualStyleBackColor = True
        '
        'cboRMFormFields
        '
        Me.cboRMFormFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRMFormFields.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboRMFormFields.FormattingEnabled = True
        Me.cboRMFormFields.Location = New System.Drawing.Point(221, 102)
        Me.cboRMFormFields.Name = "cboRMFormFields"
        Me.cboRMFormFields.Size = New System.Drawing.Size(166, 21)
        Me.cboRMFormFields.TabIndex = 18
        '
        'rbRMTurnBased
        '
        Me.rbRMTurnBased.AutoSize = True
        Me.rbRMTurnBased.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbRMTurnBased.Location = New System.Drawing.Point(21, 138)
        Me.rbRMTurnBased.Name = "rbRMTurnBased"
        Me.rbRMTurnBased.Size = New System.Drawing.Size(168, 18)
        Me.rbRMTurnBased.TabIndex = 17
        Me.rbRMTurnBased.Text = "Set to a User based on Turn:"
        Me.rbRMTurnBased.UseVisualStyleBackColor = True
        '
        'rbRMSpecificUser
        '
        Me.rbRMSpecificUser.AutoSize = True
        Me.rbRMSpecificUser.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbRMSpecificUser.Location = New System.Drawing.Point(21, 68)
        Me.rbRMSpecificUser.Name = "rbRMSpecificUser"
        Me.rbRMSpecificUser.Size = New System.Drawing.Size(137, 18)
        Me.rbRMSpecificUser.TabIndex = 16
        Me.rbRMSpecificUser.Text = "Set to a Specific User:"
        Me.rbRMSpecificUser.UseVisualStyleBackColor = True
        '
        'cboRMUsers
        '
        Me.cboRMUsers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRMUsers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboRMUsers.FormattingEnabled = True
        Me.cboRMUsers.Location = New System.Drawing.Point(221, 67)
        Me.cboRMUsers.Name = "cboRMUsers"
        Me.cboRMUsers.ShowActiveUsers = True
        Me.cboRMUsers.ShowAdministratorRole = True
        Me.cboRMUsers.ShowBrowseRole = True
        Me.cboRMUsers.ShowInactiveUsers = True
        Me.cboRMUsers.ShowManagerRole = True
        Me.cboRMUsers.ShowRestrictedRole = True
        Me.cboRMUsers.ShowStandardRole = True
        Me.cboRMUsers.Size = New System.Drawing.Size(166, 21)
        Me.cboRMUsers.Sorted = True
        Me.cboRMUsers.TabIndex = 15
        '
        'rbRMFieldBased
        '
        Me.rbRMFieldBased.AutoSize = True
        Me.rbRMFieldBased.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbRMFieldBased.Location = New System.Drawing.Point(21, 103)
        Me.rbRMFieldBased.Name = "rbRMFieldBased"
        Me.rbRMFieldBased.Size = New System.Drawing.Size(198, 18)
        Me.rbRMFieldBased.TabIndex = 14
        Me.rbRMFieldBased.Text = "Set to a User based on Field Value:"
        Me.rbRMFieldBased.UseVisualStyleBackColor = True
        '
        'rbRMCurrentUser
        '
        Me.rbRMCurrentUser.AutoSize = True
        Me.rbRMCurrentUser.Checked = True
        Me.rbRMCurrentUser.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbRMCurrentUser.Location = New System.Drawing.Point(21, 33)
        Me.rbRMCurrentUser.Name = "rbRMCurrentUser"
        Me.rbRMCurrentUser.Size = New System.Drawing.Size(262, 18)
        Me.rbRMCurrentUser.TabIndex = 13
        Me.rbRMCurrentUser.TabStop = True
        Me.rbRMCurrentUser.Text = "Set to Current User (User who imports the record)"
        Me.rbRMCurrentUser.UseVisualStyleBackColor = True
        '
        'tpActivity
        '
        Me.tpActivity.BackColor = System.Drawing.SystemColors.Control
        Me.tpActivity.Controls.Add(Me.chkCreateActivity)
        Me.tpActivity.Controls.Add(Me.cboCreationType)
        Me.tpActivity.Controls.Add(Me.gbActivitySeries)
        Me.tpActivity.Controls.Add(Me.gbActivity)
        Me.tpActivity.Location = New System.Drawing.Point(4, 22)
        Me.tpActivity.Name = "tpActivity"
        Me.tpActivity.Size = New System.Drawing.Size(545, 256)
        Me.tpActivity.TabIndex = 6
        Me.tpActivity.Text = "Activity"
        '
        'cboCreationType
        '
        Me.cboCreationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCreationType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboCreationType.FormattingEnabled = True
        Me.cboCreationType.Items.AddRange(New Object() {"Activity", "Activity Series"})
        Me.cboCreationType.Location = New System.Drawing.Point(228, 11)
        Me.cboCreationType.Name = "cboCreationType"
        Me.cboCreationType.Size = New System.Drawing.Size(121, 21)
        Me.cboCreationType.TabIndex = 26
        '
        'chkCreateActivity
        '
        Me.chkCreateActivity.AutoSize = True
        Me.chkCreateActivity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCreateActivity.Location = New System.Drawing.Point(20, 13)
        Me.chkCreateActivity.Name = "chkCreateActivity"
        Me.chkCreateActivity.Size = New System.Drawing.Size(209, 18)
        Me.chkCreateActivity.TabIndex = 7
        Me.chkCreateActivity.Text = "For each imported records, create an "
        Me.chkCreateActivity.UseVisualStyleBackColor = True
        '
        'gbActivitySeries
        '
        Me.gbActivitySeries.Controls.Add(Me.Label23)
        Me.gbActivitySeries.Controls.Add(Me.updActivitySeriesDaysAfterImport)
        Me.gbActivitySeries.Controls.Add(Me.Label22)
        Me.gbActivitySeries.Controls.Add(Me.rbActivitySeriesSpecificUser)
        Me.gbActivitySeries.Controls.Add(Me.rbActivitySeriesRecordManager)
        Me.gbActivitySeries.Controls.Add(Me.cboActivitySeriesScheduledFor)
        Me.gbActivitySeries.Controls.Add(Me.Label21)
        Me.gbActivitySeries.Controls.Add(Me.cboActivitySeries)
        Me.gbActivitySeries.Controls.Add(Me.Label8)
        Me.gbActivitySeries.Enabled = False
        Me.gbActivitySeries.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbActivitySeries.Location = New System.Drawing.Point(20, 15)
        Me.gbActivitySeries.Name = "gbActivitySeries"
        Me.gbActivitySeries.Size = New System.Drawing.Size(509, 235)
        Me.gbActivitySeries.TabIndex = 27
        Me.gbActivitySeries.TabStop = False
        Me.gbActivitySeries.Text = "GroupBox1"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(187, 69)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(88, 13)
        Me.Label23.TabIndex = 32
        Me.Label23.Text = "Days After Import"
        '
        'updActivitySeriesDaysAfterImport
        '
        Me.updActivitySeriesDaysAfterImport.Location = New System.Drawing.Point(132, 67)
        Me.updActivitySeriesDaysAfterImport.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.updActivitySeriesDaysAfterImport.Name = "updActivitySeriesDaysAfterImport"
        Me.updActivitySeriesDaysAfterImport.Size = New System.Drawing.Size(49, 20)
        Me.updActivitySeriesDaysAfterImport.TabIndex = 31
        Me.updActivitySeriesDaysAfterImport.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(15, 69)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(70, 13)
        Me.Label22.TabIndex = 30
        Me.Label22.Text = "Anchor Date:"
        '
        'rbActivitySeriesSpecificUser
        '
        Me.rbActivitySeriesSpecificUser.AutoSize = True
        Me.rbActivitySeriesSpecificUser.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbActivitySeriesSpecificUser.Location = New System.Drawing.Point(132, 136)
        Me.rbActivitySeriesSpecificUser.Name = "rbActivitySeriesSpecificUser"
        Me.rbActivitySeriesSpecificUser.Size = New System.Drawing.Size(97, 18)
        Me.rbActivitySeriesSpecificUser.TabIndex = 29
        Me.rbActivitySeriesSpecificUser.Text = "Specific User:"
        Me.rbActivitySeriesSpecificUser.UseVisualStyleBackColor = True
        '
        'rbActivitySeriesRecordManager
        '
        Me.rbActivitySeriesRecordManager.AutoSize = True
        Me.rbActivitySeriesRecordManager.Checked = True
        Me.rbActivitySeriesRecordManager.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbActivitySeriesRecordManager.Location = New System.Drawing.Point(132, 110)
        Me.rbActivitySeriesRecordManager.Name = "rbActivitySeriesRecordManager"
        Me.rbActivitySeriesRecordManager.Size = New System.Drawing.Size(223, 18)
        Me.rbActivitySeriesRecordManager.TabIndex = 28
        Me.rbActivitySeriesRecordManager.TabStop = True
        Me.rbActivitySeriesRecordManager.Text = "Record Manager of the Imported Record"
        Me.rbActivitySeriesRecordManager.UseVisualStyleBackColor = True
        '
        'cboActivitySeriesScheduledFor
        '
        Me.cboActivitySeriesScheduledFor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivitySeriesScheduledFor.Enabled = False
        Me.cboActivitySeriesScheduledFor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboActivitySeriesScheduledFor.FormattingEnabled = True
        Me.cboActivitySeriesScheduledFor.Location = New System.Drawing.Point(236, 135)
        Me.cboActivitySeriesScheduledFor.Name = "cboActivitySeriesScheduledFor"
        Me.cboActivitySeriesScheduledFor.ShowActiveUsers = True
        Me.cboActivitySeriesScheduledFor.ShowAdministratorRole = True
        Me.cboActivitySeriesScheduledFor.ShowBrowseRole = True
        Me.cboActivitySeriesScheduledFor.ShowInactiveUsers = True
        Me.cboActivitySeriesScheduledFor.ShowManagerRole = True
        Me.cboActivitySeriesScheduledFor.ShowRestrictedRole = True
        Me.cboActivitySeriesScheduledFor.ShowStandardRole = True
        Me.cboActivitySeriesScheduledFor.Size = New System.Drawing.Size(196, 21)
        Me.cboActivitySeriesScheduledFor.Sorted = True
        Me.cboActivitySeriesScheduledFor.TabIndex = 27
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(14, 112)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(88, 13)
        Me.Label21.TabIndex = 26
        Me.Label21.Text = "Scheduling User:"
        '
        'cboActivitySeries
        '
        Me.cboActivitySeries.FormattingEnabled = True
        Me.cboActivitySeries.Location = New System.Drawing.Point(132, 28)
        Me.cboActivitySeries.Name = "cboActivitySeries"
        Me.cboActivitySeries.Size = New System.Drawing.Size(300, 21)
        Me.cboActivitySeries.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Activity Series:"
        '
        'gbActivity
        '
        Me.gbActivity.Controls.Add(Me.btnEditSubject)
        Me.gbActivity.Controls.Add(Me.rbActivitySpecificUser)
        Me.gbActivity.Controls.Add(Me.rbActivityRecordManager)
        Me.gbActivity.Controls.Add(Me.Label20)
        Me.gbActivity.Controls.Add(Me.picColor)
        Me.gbActivity.Controls.Add(Me.cboLeadTimes)
        Me.gbActivity.Controls.Add(Me.Label19)
        Me.gbActivity.Controls.Add(Me.cboActivityPriority)
        Me.gbActivity.Controls.Add(Me.Label18)
        Me.gbActivity.Controls.Add(Me.Label17)
        Me.gbActivity.Controls.Add(Me.updDuration)
        Me.gbActivity.Controls.Add(Me.Label16)
        Me.gbActivity.Controls.Add(Me.chkTimeless)
        Me.gbActivity.Controls.Add(Me.Label15)
        Me.gbActivity.Controls.Add(Me.cboActivityAMPM)
        Me.gbActivity.Controls.Add(Me.cboActivityMinutes)
        Me.gbActivity.Controls.Add(Me.cboActivityHour)
        Me.gbActivity.Controls.Add(Me.cboActivityScheduledFor)
        Me.gbActivity.Controls.Add(Me.Label14)
        Me.gbActivity.Controls.Add(Me.txtActivityRegarding)
        Me.gbActivity.Controls.Add(Me.Label12)
        Me.gbActivity.Controls.Add(Me.Label9)
        Me.gbActivity.Controls.Add(Me.Label11)
        Me.gbActivity.Controls.Add(Me.cboActivityType)
        Me.gbActivity.Controls.Add(Me.updActivityDaysAfterImport)
        Me.gbActivity.Controls.Add(Me.Label10)
        Me.gbActivity.Enabled = False
        Me.gbActivity.Location = New System.Drawing.Point(20, 15)
        Me.gbActivity.Name = "gbActivity"
        Me.gbActivity.Size = New System.Drawing.Size(509, 234)
        Me.gbActivity.TabIndex = 7
        Me.gbActivity.TabStop = False
        '
        'btnEditSubject
        '
        Me.btnEditSubject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditSubject.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditSubject.Location = New System.Drawing.Point(477, 29)
        Me.btnEditSubject.Name = "btnEditSubject"
        Me.btnEditSubject.Size = New System.Drawing.Size(26, 20)
        Me.btnEditSubject.TabIndex = 26
        Me.btnEditSubject.Text = "..."
        Me.btnEditSubject.UseVisualStyleBackColor = True
        '
        'rbActivitySpecificUser
        '
        Me.rbActivitySpecificUser.AutoSize = True
        Me.rbActivitySpecificUser.Location = New System.Drawing.Point(93, 204)
        Me.rbActivitySpecificUser.Name = "rbActivitySpecificUser"
        Me.rbActivitySpecificUser.Size = New System.Drawing.Size(91, 17)
        Me.rbActivitySpecificUser.TabIndex = 25
        Me.rbActivitySpecificUser.Text = "Specific User:"
        Me.rbActivitySpecificUser.UseVisualStyleBackColor = True
        '
        'rbActivityRecordManager
        '
        Me.rbActivityRecordManager.AutoSize = True
        Me.rbActivityRecordManager.Checked = True
        Me.rbActivityRecordManager.Location = New System.Drawing.Point(93, 178)
        Me.rbActivityRecordManager.Name = "rbActivityRecordManager"
        Me.rbActivityRecordManager.Size = New System.Drawing.Size(217, 17)
        Me.rbActivityRecordManager.TabIndex = 24
        Me.rbActivityRecordManager.TabStop = True
        Me.rbActivityRecordManager.Text = "Record Manager of the Imported Record"
        Me.rbActivityRecordManager.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(247, 143)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(34, 13)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "Color:"
        '
        'picColor
        '
        Me.picColor.BackColor = System.Drawing.Color.Black
        Me.picColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picColor.Location = New System.Drawing.Point(282, 138)
        Me.picColor.Name = "picColor"
        Me.picColor.Size = New System.Drawing.Size(22, 22)
        Me.picColor.TabIndex = 22
        Me.picColor.TabStop = False
        '
        'cboLeadTimes
        '
        Me.cboLeadTimes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLeadTimes.FormattingEnabled = True
        Me.cboLeadTimes.Location = New System.Drawing.Point(380, 139)
        Me.cboLeadTimes.Name = "cboLeadTimes"
        Me.cboLeadTimes.Size = New System.Drawing.Size(110, 21)
        Me.cboLeadTimes.TabIndex = 21
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(319, 143)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(61, 13)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "Ring Alarm:"
        '
        'cboActivityPriority
        '
        Me.cboActivityPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivityPriority.FormattingEnabled = True
        Me.cboActivityPriority.Location = New System.Drawing.Point(93, 139)
        Me.cboActivityPriority.Name = "cboActivityPriority"
        Me.cboActivityPriority.Size = New System.Drawing.Size(146, 21)
        Me.cboActivityPriority.TabIndex = 19
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(14, 143)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(41, 13)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "Priority:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(424, 102)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(44, 13)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "Minutes"
        '
        'updDuration
        '
        Me.updDuration.Location = New System.Drawing.Point(380, 100)
        Me.updDuration.Name = "updDuration"
        Me.updDuration.Size = New System.Drawing.Size(38, 20)
        Me.updDuration.TabIndex = 16
        Me.updDuration.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(319, 102)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(50, 13)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "Duration:"
        '
        'chkTimeless
        '
        Me.chkTimeless.AutoSize = True
        Me.chkTimeless.Location = New System.Drawing.Point(250, 101)
        Me.chkTimeless.Name = "chkTimeless"
        Me.chkTimeless.Size = New System.Drawing.Size(67, 17)
        Me.chkTimeless.TabIndex = 14
        Me.chkTimeless.Text = "Timeless"
        Me.chkTimeless.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(14, 106)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(33, 13)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "Time:"
        '
        'cboActivityAMPM
        '
        Me.cboActivityAMPM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivityAMPM.FormattingEnabled = True
        Me.cboActivityAMPM.Items.AddRange(New Object() {"AM", "PM"})
        Me.cboActivityAMPM.Location = New System.Drawing.Point(195, 99)
        Me.cboActivityAMPM.Name = "cboActivityAMPM"
        Me.cboActivityAMPM.Size = New System.Drawing.Size(46, 21)
        Me.cboActivityAMPM.TabIndex = 12
        '
        'cboActivityMinutes
        '
        Me.cboActivityMinutes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivityMinutes.FormattingEnabled = True
        Me.cboActivityMinutes.Items.AddRange(New Object() {"00", "05", "10", "15", "20", "25", "30", "35", "40", "45", "50", "55"})
        Me.cboActivityMinutes.Location = New System.Drawing.Point(142, 99)
        Me.cboActivityMinutes.Name = "cboActivityMinutes"
        Me.cboActivityMinutes.Size = New System.Drawing.Size(47, 21)
        Me.cboActivityMinutes.TabIndex = 11
        '
        'cboActivityHour
        '
        Me.cboActivityHour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivityHour.FormattingEnabled = True
        Me.cboActivityHour.Location = New System.Drawing.Point(93, 99)
        Me.cboActivityHour.Name = "cboActivityHour"
        Me.cboActivityHour.Size = New System.Drawing.Size(43, 21)
        Me.cboActivityHour.TabIndex = 10
        '
        'cboActivityScheduledFor
        '
        Me.cboActivityScheduledFor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivityScheduledFor.Enabled = False
        Me.cboActivityScheduledFor.FormattingEnabled = True
        Me.cboActivityScheduledFor.Location = New System.Drawing.Point(197, 203)
        Me.cboActivityScheduledFor.Name = "cboActivityScheduledFor"
        Me.cboActivityScheduledFor.ShowActiveUsers = True
        Me.cboActivityScheduledFor.ShowAdministratorRole = True
        Me.cboActivityScheduledFor.ShowBrowseRole = True
        Me.cboActivityScheduledFor.ShowInactiveUsers = True
        Me.cboActivityScheduledFor.ShowManagerRole = True
        Me.cboActivityScheduledFor.ShowRestrictedRole = True
        Me.cboActivityScheduledFor.ShowStandardRole = True
        Me.cboActivityScheduledFor.Size = New System.Drawing.Size(183, 21)
        Me.cboActivityScheduledFor.Sorted = True
        Me.cboActivityScheduledFor.TabIndex = 9
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(14, 180)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 13)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Scheduled for:"
        '
        'txtActivityRegarding
        '
        Me.txtActivityRegarding.Location = New System.Drawing.Point(310, 29)
        Me.txtActivityRegarding.Name = "txtActivityRegarding"
        Me.txtActivityRegarding.Size = New System.Drawing.Size(165, 20)
        Me.txtActivityRegarding.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(247, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(59, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Regarding:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(14, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(71, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Activity Type:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(150, 69)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Days After Import"
        '
        'cboActivityType
        '
        Me.cboActivityType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActivityType.FormattingEnabled = True
        Me.cboActivityType.Location = New System.Drawing.Point(93, 29)
        Me.cboActivityType.Name = "cboActivityType"
        Me.cboActivityType.Size = New System.Drawing.Size(143, 21)
        Me.cboActivityType.TabIndex = 1
        '
        'updActivityDaysAfterImport
        '
        Me.updActivityDaysAfterImport.Location = New System.Drawing.Point(93, 67)
        Me.updActivityDaysAfterImport.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.updActivityDaysAfterImport.Name = "updActivityDaysAfterImport"
        Me.updActivityDaysAfterImport.Size = New System.Drawing.Size(49, 20)
        Me.updActivityDaysAfterImport.TabIndex = 4
        Me.updActivityDaysAfterImport.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(14, 69)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Date:"
        '
        'tpGroup
        '
        Me.tpGroup.BackColor = System.Drawing.SystemColors.Control
        Me.tpGroup.Controls.Add(Me.chkAddToGroup)
        Me.tpGroup.Controls.Add(Me.gbGroup)
        Me.tpGroup.Location = New System.Drawing.Point(4, 22)
        Me.tpGroup.Name = "tpGroup"
        Me.tpGroup.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGroup.Size = New System.Drawing.Size(545, 256)
        Me.tpGroup.TabIndex = 1
        Me.tpGroup.Text = "Group"
        '
        'tpHistoryRecord
        '
        Me.tpHistoryRecord.BackColor = System.Drawing.SystemColors.Control
        Me.tpHistoryRecord.Controls.Add(Me.chkCreateHistory)
        Me.tpHistoryRecord.Controls.Add(Me.gbHistory)
        Me.tpHistoryRecord.Controls.Add(Me.GroupBox1)
        Me.tpHistoryRecord.Location = New System.Drawing.Point(4, 22)
        Me.tpHistoryRecord.Name = "tpHistoryRecord"
        Me.tpHistoryRecord.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHistoryRecord.Size = New System.Drawing.Size(545, 256)
        Me.tpHistoryRecord.TabIndex = 0
        Me.tpHistoryRecord.Text = "History"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.chkCreateHistoryOptin)
        Me.GroupBox1.Controls.Add(Me.cboHistoryResultsOptin)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(20, 165)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(435, 72)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'chkCreateHistoryOptin
        '
        Me.chkCreateHistoryOptin.AutoSize = True
        Me.chkCreateHistoryOptin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCreateHistoryOptin.Location = New System.Drawing.Point(0, -1)
        Me.chkCreateHistoryOptin.Name = "chkCreateHistoryOptin"
        Me.chkCreateHistoryOptin.Size = New System.Drawing.Size(240, 18)
        Me.chkCreateHistoryOptin.TabIndex = 36
        Me.chkCreateHistoryOptin.Text = "Create a History Record with Opt-In Details: "
        Me.chkCreateHistoryOptin.UseVisualStyleBackColor = True
        '
        'cboHistoryResultsOptin
        '
        Me.cboHistoryResultsOptin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHistoryResultsOptin.Enabled = False
        Me.cboHistoryResultsOptin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboHistoryResultsOptin.FormattingEnabled = True
        Me.cboHistoryResultsOptin.Location = New System.Drawing.Point(121, 33)
        Me.cboHistoryResultsOptin.Name = "cboHistoryResultsOptin"
        Me.cboHistoryResultsOptin.Size = New System.Drawing.Size(259, 21)
        Me.cboHistoryResultsOptin.Sorted = True
        Me.cboHistoryResultsOptin.TabIndex = 34
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(22, 36)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(40, 13)
        Me.Label25.TabIndex = 35
        Me.Label25.Text = "Result:"
        '
        'tpConsents
        '
        Me.tpConsents.BackColor = System.Drawing.SystemColors.Control
        Me.tpConsents.Controls.Add(Me.lbNoConsentCheckbox)
        Me.tpConsents.Controls.Add(Me.GroupBox2)
        Me.tpConsents.Location = New System.Drawing.Point(4, 22)
        Me.tpConsents.Name = "tpConsents"
        Me.tpConsents.Size = New System.Drawing.Size(545, 256)
        Me.tpConsents.TabIndex = 8
        Me.tpConsents.Text = "Consents"
        '
        'lbNoConsentCheckbox
        '
        Me.lbNoConsentCheckbox.AutoSize = True
        Me.lbNoConsentCheckbox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbNoConsentCheckbox.Location = New System.Drawing.Point(16, 108)
        Me.lbNoConsentCheckbox.Name = "lbNoConsentCheckbox"
        Me.lbNoConsentCheckbox.Size = New System.Drawing.Size(231, 13)
        Me.lbNoConsentCheckbox.TabIndex = 9
        Me.lbNoConsentCheckbox.Text = "Your form doesn't include consent checkboxes."
        Me.lbNoConsentCheckbox.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.Label33)
        Me.GroupBox2.Controls.Add(Me.chkCreateHistoryConsent)
        Me.GroupBox2.Controls.Add(Me.cboHistoryResultsConsents)
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(19, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(435, 72)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        '
        'chkCreateHistoryConsent
        '
        Me.chkCreateHistoryConsent.AutoSize = True
        Me.chkCreateHistoryConsent.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCreateHistoryConsent.Location = New System.Drawing.Point(0, -1)
        Me.chkCreateHistoryConsent.Name = "chkCreateHistoryConsent"
        Me.chkCreateHistoryConsent.Size = New System.Drawing.Size(250, 18)
        Me.chkCreateHistoryConsent.TabIndex = 36
        Me.chkCreateHistoryConsent.Text = "Create a History Record with Consent Details: "
        Me.chkCreateHistoryConsent.UseVisualStyleBackColor = True
        '
        'cboHistoryResultsConsents
        '
        Me.cboHistoryResultsConsents.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHistoryResultsConsents.Enabled = False
        Me.cboHistoryResultsConsents.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboHistoryResultsConsents.FormattingEnabled = True
        Me.cboHistoryResultsConsents.Location = New System.Drawing.Point(121, 33)
        Me.cboHistoryResultsConsents.Name = "cboHistoryResultsConsents"
        Me.cboHistoryResultsConsents.Size = New System.Drawing.Size(259, 21)
        Me.cboHistoryResultsConsents.Sorted = True
        Me.cboHistoryResultsConsents.TabIndex = 34
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(22, 36)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(40, 13)
        Me.Label32.TabIndex = 35
        Me.Label32.Text = "Result:"
        '
        'tpLookup
        '
        Me.tpLookup.BackColor = System.Drawing.SystemColors.Control
        Me.tpLookup.Controls.Add(Me.lbLookupDisabled)
        Me.tpLookup.Controls.Add(Me.GroupBox3)
        Me.tpLookup.Location = New System.Drawing.Point(4, 22)
        Me.tpLookup.Name = "tpLookup"
        Me.tpLookup.Size = New System.Drawing.Size(545, 256)
        Me.tpLookup.TabIndex = 3
        Me.tpLookup.Text = "Lookup"
        '
        'lbLookupDisabled
        '
        Me.lbLookupDisabled.AutoSize = True
        Me.lbLookupDisabled.BackColor = System.Drawing.SystemColors.Info
        Me.lbLookupDisabled.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbLookupDisabled.Location = New System.Drawing.Point(17, 105)
        Me.lbLookupDisabled.Name = "lbLookupDisabled"
        Me.lbLookupDisabled.Size = New System.Drawing.Size(354, 13)
        Me.lbLookupDisabled.TabIndex = 11
        Me.lbLookupDisabled.Text = "NOTE: No lookup is created when form results are imported automatically."
        Me.lbLookupDisabled.Visible = False
        '
        'lbFormName
        '
        Me.lbFormName.AutoSize = True
        Me.lbFormName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFormName.Location = New System.Drawing.Point(13, 14)
        Me.lbFormName.Name = "lbFormName"
        Me.lbFormName.Size = New System.Drawing.Size(38, 13)
        Me.lbFormName.TabIndex = 11
        Me.lbFormName.Text = "Form:"
        '
        'cboForms
        '
        Me.cboForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForms.FormattingEnabled = True
        Me.cboForms.Location = New System.Drawing.Point(57, 11)
        Me.cboForms.Name = "cboForms"
        Me.cboForms.Size = New System.Drawing.Size(232, 21)
        Me.cboForms.TabIndex = 12
        '
        'chkNonAdmin
        '
        Me.chkNonAdmin.AutoSize = True
        Me.chkNonAdmin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNonAdmin.Location = New System.Drawing.Point(12, 331)
        Me.chkNonAdmin.Name = "chkNonAdmin"
        Me.chkNonAdmin.Size = New System.Drawing.Size(243, 18)
        Me.chkNonAdmin.TabIndex = 13
        Me.chkNonAdmin.Text = "Allow non-admin users to access this screen "
        Me.chkNonAdmin.UseVisualStyleBackColor = True
        '
        'chkIsAutomatic
        '
        Me.chkIsAutomatic.AutoSize = True
        Me.chkIsAutomatic.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIsAutomatic.Location = New System.Drawing.Point(315, 12)
        Me.chkIsAutomatic.Name = "chkIsAutomatic"
        Me.chkIsAutomatic.Size = New System.Drawing.Size(190, 18)
        Me.chkIsAutomatic.TabIndex = 14
        Me.chkIsAutomatic.Text = "Automatically Import Form Results"
        Me.chkIsAutomatic.UseVisualStyleBackColor = True
        '
        'frmImportSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 357)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.chkIsAutomatic)
        Me.Controls.Add(Me.chkNonAdmin)
        Me.Controls.Add(Me.cboForms)
        Me.Controls.Add(Me.lbFormName)
        Me.Controls.Add(Me.tc)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportSettings"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form Import Settings"
        Me.gbHistory.ResumeLayout(False)
        Me.gbHistory.PerformLayout()
        Me.gbGroup.ResumeLayout(False)
        Me.gbGroup.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tc.ResumeLayout(False)
        Me.tpDuplicateChecking.ResumeLayout(False)
        Me.tpDuplicateChecking.PerformLayout()
        Me.gbDuplicateAction.ResumeLayout(False)
        Me.gbDuplicateAction.PerformLayout()
        Me.tpRecordManager.ResumeLayout(False)
        Me.tpRecordManager.PerformLayout()
        Me.gbRecordManager.ResumeLayout(False)
        Me.gbRecordManager.PerformLayout()
        Me.tpActivity.ResumeLayout(False)
        Me.tpActivity.PerformLayout()
        Me.gbActivitySeries.ResumeLayout(False)
        Me.gbActivitySeries.PerformLayout()
        CType(Me.updActivitySeriesDaysAfterImport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbActivity.ResumeLayout(False)
        Me.gbActivity.PerformLayout()
        CType(Me.picColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updDuration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updActivityDaysAfterImport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGroup.ResumeLayout(False)
        Me.tpGroup.PerformLayout()
        Me.tpHistoryRecord.ResumeLayout(False)
        Me.tpHistoryRecord.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tpConsents.ResumeLayout(False)
        Me.tpConsents.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tpLookup.ResumeLayout(False)
        Me.tpLookup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
