Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMain))
        Me.btnRun = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuReport = New System.Windows.Forms.MenuItem()
        Me.mnuNew1 = New System.Windows.Forms.MenuItem()
        Me.mnuEdit1 = New System.Windows.Forms.MenuItem()
        Me.mnuEditExcelTemplate1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.mnuDelete1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.mnuRename1 = New System.Windows.Forms.MenuItem()
        Me.mnuDuplicate1 = New System.Windows.Forms.MenuItem()
        Me.mnuCSVReport1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuTemplateFolder = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.mnuIntegrate = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuManual = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.General = New System.Windows.Forms.TabPage()
        Me.gbReport = New System.Windows.Forms.GroupBox()
        Me.lstReports = New System.Windows.Forms.ListBox()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.mnuNew = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuEditExcelTemplate = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuDelete = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuDuplicate = New System.Windows.Forms.MenuItem()
        Me.mnuRename = New System.Windows.Forms.MenuItem()
        Me.mnuCSVReport = New System.Windows.Forms.MenuItem()
        Me.gbOutput = New System.Windows.Forms.GroupBox()
        Me.cboOutput = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.rbCurrentLookup = New System.Windows.Forms.RadioButton()
        Me.rbcurrentContact = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rbNarrow = New System.Windows.Forms.RadioButton()
        Me.rbAdd = New System.Windows.Forms.RadioButton()
        Me.rbReplace = New System.Windows.Forms.RadioButton()
        Me.rbReport = New System.Windows.Forms.RadioButton()
        Me.rbLookup = New System.Windows.Forms.RadioButton()
        Me.Filter = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lstUsersSales = New ActControls.lbACTUsers()
        Me.rbSelectedSales = New System.Windows.Forms.RadioButton()
        Me.rbAllSales = New System.Windows.Forms.RadioButton()
        Me.gbContactsManaged = New System.Windows.Forms.GroupBox()
        Me.lstUsersContacts = New ActControls.lbACTUsers()
        Me.rbSelectedContacts = New System.Windows.Forms.RadioButton()
        Me.rbAllContacts = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.rbSelectedDates = New System.Windows.Forms.RadioButton()
        Me.rbAllDates = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkInactive = New System.Windows.Forms.CheckBox()
        Me.chkLost = New System.Windows.Forms.CheckBox()
        Me.chkWon = New System.Windows.Forms.CheckBox()
        Me.chkOpen = New System.Windows.Forms.CheckBox()
        Me.Condition1 = New System.Windows.Forms.TabPage()
        Me.chkCondition1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cboCondition1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnNumeric1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtAnd1 = New System.Windows.Forms.TextBox()
        Me.txtBetween1 = New System.Windows.Forms.TextBox()
        Me.pnCustom1 = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtCustom1 = New System.Windows.Forms.TextBox()
        Me.pnList1 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lstCharacter1 = New System.Windows.Forms.ListBox()
        Me.pnDates1 = New System.Windows.Forms.Panel()
        Me.dtpAnd1 = New System.Windows.Forms.DateTimePicker()
        Me.dtpBetween1 = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnStage1 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboStage1 = New System.Windows.Forms.ComboBox()
        Me.cboProcess1 = New System.Windows.Forms.ComboBox()
        Me.Condition2 = New System.Windows.Forms.TabPage()
        Me.chkCondition2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cboCondition2 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pnCustom2 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtCustom2 = New System.Windows.Forms.TextBox()
        Me.pnNumeric2 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtAnd2 = New System.Windows.Forms.TextBox()
        Me.txtBetween2 = New System.Windows.Forms.TextBox()
        Me.pnStage2 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cboStage2 = New System.Windows.Forms.ComboBox()
        Me.cboProcess2 = New System.Windows.Forms.ComboBox()
        Me.pnDates2 = New System.Windows.Forms.Panel()
        Me.dtpAnd2 = New System.Windows.Forms.DateTimePicker()
        Me.dtpBetween2 = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.pnList2 = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lstCharacter2 = New System.Windows.Forms.ListBox()
        Me.VirtualLVW = New System.Windows.Forms.ListView()
        Me.dlgCSV = New System.Windows.Forms.SaveFileDialog()
        Me.TabControl1.SuspendLayout()
        Me.General.SuspendLayout()
        Me.gbReport.SuspendLayout()
        Me.gbOutput.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Filter.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.gbContactsManaged.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Condition1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.pnNumeric1.SuspendLayout()
        Me.pnCustom1.SuspendLayout()
        Me.pnList1.SuspendLayout()
        Me.pnDates1.SuspendLayout()
        Me.pnStage1.SuspendLayout()
        Me.Condition2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.pnCustom2.SuspendLayout()
        Me.pnNumeric2.SuspendLayout()
        Me.pnStage2.SuspendLayout()
        Me.pnDates2.SuspendLayout()
        Me.pnList2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnRun
        '
        Me.btnRun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRun.Location = New System.Drawing.Point(164, 312)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(56, 24)
        Me.btnRun.TabIndex = 1
        Me.btnRun.Text = "&Run"
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(228, 312)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReport, Me.MenuItem1, Me.MenuItem3})
        '
        'mnuReport
        '
        Me.mnuReport.Index = 0
        Me.mnuReport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew1, Me.mnuEdit1, Me.mnuEditExcelTemplate1, Me.MenuItem8, Me.mnuDelete1, Me.MenuItem9, Me.mnuRename1, Me.mnuDuplicate1, Me.mnuCSVReport1})
        Me.mnuReport.Text = "Report"
        '
        'mnuNew1
        '
        Me.mnuNew1.Index = 0
        Me.mnuNew1.Text = "New..."
        '
        'mnuEdit1
        '
        Me.mnuEdit1.Index = 1
        Me.mnuEdit1.Text = "Edit Settings..."
        '
        'mnuEditExcelTemplate1
        '
        Me.mnuEditExcelTemplate1.Index = 2
        Me.mnuEditExcelTemplate1.Text = "Edit Template..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 3
        Me.MenuItem8.Text = "-"
        '
        'mnuDelete1
        '
        Me.mnuDelete1.Index = 4
        Me.mnuDelete1.Text = "Delete..."
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 5
        Me.MenuItem9.Text = "-"
        '
        'mnuRename1
        '
        Me.mnuRename1.Index = 6
        Me.mnuRename1.Text = "Rename..."
        '
        'mnuDuplicate1
        '
        Me.mnuDuplicate1.Index = 7
        Me.mnuDuplicate1.Text = "Duplicate..."
        '
        'mnuCSVReport1
        '
        Me.mnuCSVReport1.Index = 8
        Me.mnuCSVReport1.Text = "Make CSV report..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTemplateFolder, Me.MenuItem7, Me.mnuIntegrate})
        Me.MenuItem1.Text = "Options"
        '
        'mnuTemplateFolder
        '
        Me.mnuTemplateFolder.Index = 0
        Me.mnuTemplateFolder.Text = "Template Folder..."
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "-"
        '
        'mnuIntegrate
        '
        Me.mnuIntegrate.Index = 2
        Me.mnuIntegrate.Text = "Integrate with ACT!..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.MenuItem5, Me.mnuAbout})
        Me.MenuItem3.Text = "Help"
        '
        'mnuManual
        '
        Me.mnuManual.Index = 0
        Me.mnuManual.Text = "User's &manual"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "&About..."
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.General)
        Me.TabControl1.Controls.Add(Me.Filter)
        Me.TabControl1.Controls.Add(Me.Condition1)
        Me.TabControl1.Controls.Add(Me.Condition2)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(432, 296)
        Me.TabControl1.TabIndex = 3
        '
        'General
        '
        Me.General.Controls.Add(Me.gbReport)
        Me.General.Controls.Add(Me.gbOutput)
        Me.General.Controls.Add(Me.GroupBox7)
        Me.General.Location = New System.Drawing.Point(4, 22)
        Me.General.Name = "General"
        Me.General.Size = New System.Drawing.Size(424, 270)
        Me.General.TabIndex = 4
        Me.General.Text = "General"
        '
        'gbReport
        '
        Me.gbReport.Controls.Add(Me.lstReports)
        Me.gbReport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbReport.Location = New System.Drawing.Point(192, 80)
        Me.gbReport.Name = "gbReport"
        Me.gbReport.Size = New System.Drawing.Size(224, 176)
        Me.gbReport.TabIndex = 3
        Me.gbReport.TabStop = False
        Me.gbReport.Text = "Select a report template:"
        '
        'lstReports
        '
        Me.lstReports.ContextMenu = Me.ContextMenu1
        Me.lstReports.HorizontalScrollbar = True
        Me.lstReports.Location = New System.Drawing.Point(16, 24)
        Me.lstReports.Name = "lstReports"
        Me.lstReports.Size = New System.Drawing.Size(192, 134)
        Me.lstReports.TabIndex = 0
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuEdit, Me.mnuEditExcelTemplate, Me.MenuItem2, Me.mnuDelete, Me.MenuItem4, Me.mnuDuplicate, Me.mnuRename, Me.mnuCSVReport})
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.Text = "New..."
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.Text = "Edit Settings..."
        '
        'mnuEditExcelTemplate
        '
        Me.mnuEditExcelTemplate.Index = 2
        Me.mnuEditExcelTemplate.Text = "Edit Template..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "-"
        '
        'mnuDelete
        '
        Me.mnuDelete.Index = 4
        Me.mnuDelete.Text = "Delete"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 5
        Me.MenuItem4.Text = "-"
        '
        'mnuDuplicate
        '
        Me.mnuDuplicate.Index = 6
        Me.mnuDuplicate.Text = "Duplicate..."
        '
        'mnuRename
        '
        Me.mnuRename.Index = 7
        Me.mnuRename.Text = "Rename..."
        '
        'mnuCSVReport
        '
        Me.mnuCSVReport.Index = 8
        Me.mnuCSVReport.Text = "Make CSV report"
        '
        'gbOutput
        '
        Me.gbOutput.Controls.Add(Me.cboOutput)
        Me.gbOutput.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbOutput.Location = New System.Drawing.Point(192, 8)
        Me.gbOutput.Name = "gbOutput"
        Me.gbOutput.Size = New System.Drawing.Size(224, 64)
        Me.gbOutput.TabIndex = 2
        Me.gbOutput.TabStop = False
        Me.gbOutput.Text = "Send output to:"
        '
        'cboOutput
        '
        Me.cboOutput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOutput.Items.AddRange(New Object() {"Excel Report", "CSV File (Export)"})
        Me.cboOutput.Location = New System.Drawing.Point(16, 24)
        Me.cboOutput.Name = "cboOutput"
        Me.cboOutput.Size = New System.Drawing.Size(192, 21)
        Me.cboOutput.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.GroupBox8)
        Me.GroupBox7.Controls.Add(Me.Panel2)
        Me.GroupBox7.Controls.Add(Me.Panel1)
        Me.GroupBox7.Controls.Add(Me.rbReport)
        Me.GroupBox7.Controls.Add(Me.rbLookup)
        Me.GroupBox7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox7.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(176, 248)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Type of output:"
        '
        'GroupBox8
        '
        Me.GroupBox8.Location = New System.Drawing.Point(13, 128)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(150, 3)
        Me.GroupBox8.TabIndex = 9
        Me.GroupBox8.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rbAll)
        Me.Panel2.Controls.Add(Me.rbCurrentLookup)
        Me.Panel2.Controls.Add(Me.rbcurrentContact)
        Me.Panel2.Location = New System.Drawing.Point(40, 160)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(120, 80)
        Me.Panel2.TabIndex = 8
        '
        'rbAll
        '
        Me.rbAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAll.Location = New System.Drawing.Point(8, 48)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.TabIndex = 6
        Me.rbAll.Text = "A&ll contacts"
        '
        'rbCurrentLookup
        '
        Me.rbCurrentLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurrentLookup.Location = New System.Drawing.Point(8, 24)
        Me.rbCurrentLookup.Name = "rbCurrentLookup"
        Me.rbCurrentLookup.TabIndex = 5
        Me.rbCurrentLookup.Text = "Current &lookup"
        '
        'rbcurrentContact
        '
        Me.rbcurrentContact.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbcurrentContact.Location = New System.Drawing.Point(8, 0)
        Me.rbcurrentContact.Name = "rbcurrentContact"
        Me.rbcurrentContact.Size = New System.Drawing.Size(108, 24)
        Me.rbcurrentContact.TabIndex = 4
        Me.rbcurrentContact.Text = "&Current contact"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbNarrow)
        Me.Panel1.Controls.Add(Me.rbAdd)
        Me.Panel1.Controls.Add(Me.rbReplace)
        Me.Panel1.Location = New System.Drawing.Point(40, 48)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(120, 72)
        Me.Panel1.TabIndex = 7
        '
        'rbNarrow
        '
        Me.rbNarrow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbNarrow.Location = New System.Drawing.Point(8, 48)
        Me.rbNarrow.Name = "rbNarrow"
        Me.rbNarrow.TabIndex = 6
        Me.rbNarrow.Text = "&Narrow Lookup"
        '
        'rbAdd
        '
        Me.rbAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAdd.Location = New System.Drawing.Point(8, 24)
        Me.rbAdd.Name = "rbAdd"
        Me.rbAdd.TabIndex = 5
        Me.rbAdd.Text = "&Add to Lookup"
        '
        'rbReplace
        '
        Me.rbReplace.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbReplace.Location = New System.Drawing.Point(8, 0)
        Me.rbReplace.Name = "rbReplace"
        Me.rbReplace.Size = New System.Drawing.Size(100, 24)
        Me.rbReplace.TabIndex = 4
        Me.rbReplace.Text = "&Replace Lookup"
        '
        'rbReport
        '
        Me.rbReport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbReport.Location = New System.Drawing.Point(16, 136)
        Me.rbReport.Name = "rbReport"
        Me.rbReport.TabIndex = 4
        Me.rbReport.Text = "Sales &Report"
        '
        'rbLookup
        '
        Me.rbLookup.Checked = True
        Me.rbLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLookup.Location = New System.Drawing.Point(16, 24)
        Me.rbLookup.Name = "rbLookup"
        Me.rbLookup.Size = New System.Drawing.Size(128, 24)
        Me.rbLookup.TabIndex = 0
        Me.rbLookup.TabStop = True
        Me.rbLookup.Text = "&Lookup"
        '
        'Filter
        '
        Me.Filter.Controls.Add(Me.GroupBox4)
        Me.Filter.Controls.Add(Me.gbContactsManaged)
        Me.Filter.Controls.Add(Me.GroupBox2)
        Me.Filter.Controls.Add(Me.GroupBox1)
        Me.Filter.Location = New System.Drawing.Point(4, 22)
        Me.Filter.Name = "Filter"
        Me.Filter.Size = New System.Drawing.Size(424, 270)
        Me.Filter.TabIndex = 1
        Me.Filter.Text = "Filter"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lstUsersSales)
        Me.GroupBox4.Controls.Add(Me.rbSelectedSales)
        Me.GroupBox4.Controls.Add(Me.rbAllSales)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(200, 136)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(216, 120)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Include data for sales managed by:"
        '
        'lstUsersSales
        '
        Me.lstUsersSales.Enabled = False
        Me.lstUsersSales.Location = New System.Drawing.Point(33, 64)
        Me.lstUsersSales.Name = "lstUsersSales"
        Me.lstUsersSales.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstUsersSales.ShowActiveUsers = True
        Me.lstUsersSales.ShowAdministratorRole = True
        Me.lstUsersSales.ShowBrowseRole = True
        Me.lstUsersSales.ShowInactiveUsers = True
        Me.lstUsersSales.ShowManagerRole = True
        Me.lstUsersSales.ShowRestrictedRole = True
        Me.lstUsersSales.ShowStandardRole = True
        Me.lstUsersSales.Size = New System.Drawing.Size(167, 43)
        Me.lstUsersSales.Sorted = True
        Me.lstUsersSales.TabIndex = 2
        '
        'rbSelectedSales
        '
        Me.rbSelectedSales.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSelectedSales.Location = New System.Drawing.Point(16, 37)
        Me.rbSelectedSales.Name = "rbSelectedSales"
        Me.rbSelectedSales.TabIndex = 1
        Me.rbSelectedSales.Text = "Selected users"
        '
        'rbAllSales
        '
        Me.rbAllSales.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAllSales.Location = New System.Drawing.Point(16, 16)
        Me.rbAllSales.Name = "rbAllSales"
        Me.rbAllSales.TabIndex = 0
        Me.rbAllSales.Text = "All users"
        '
        'gbContactsManaged
        '
        Me.gbContactsManaged.Controls.Add(Me.lstUsersContacts)
        Me.gbContactsManaged.Controls.Add(Me.rbSelectedContacts)
        Me.gbContactsManaged.Controls.Add(Me.rbAllContacts)
        Me.gbContactsManaged.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbContactsManaged.Location = New System.Drawing.Point(200, 8)
        Me.gbContactsManaged.Name = "gbContactsManaged"
        Me.gbContactsManaged.Size = New System.Drawing.Size(216, 120)
        Me.gbContactsManaged.TabIndex = 2
        Me.gbContactsManaged.TabStop = False
        Me.gbContactsManaged.Text = "Include data for contacts managed by:"
        '
        'lstUsersContacts
        '
        Me.lstUsersContacts.Enabled = False
        Me.lstUsersContacts.Location = New System.Drawing.Point(33, 64)
        Me.lstUsersContacts.Name = "lstUsersContacts"
        Me.lstUsersContacts.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstUsersContacts.ShowActiveUsers = True
        Me.lstUsersContacts.ShowAdministratorRole = True
        Me.lstUsersContacts.ShowBrowseRole = True
        Me.lstUsersContacts.ShowInactiveUsers = True
        Me.lstUsersContacts.ShowManagerRole = True
        Me.lstUsersContacts.ShowRestrictedRole = True
        Me.lstUsersContacts.ShowStandardRole = True
        Me.lstUsersContacts.Size = New System.Drawing.Size(167, 43)
        Me.lstUsersContacts.Sorted = True
        Me.lstUsersContacts.TabIndex = 2
        '
        'rbSelectedContacts
        '
        Me.rbSelectedContacts.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSelectedContacts.Location = New System.Drawing.Point(16, 37)
        Me.rbSelectedContacts.Name = "rbSelectedContacts"
        Me.rbSelectedContacts.TabIndex = 1
        Me.rbSelectedContacts.Text = "Selected users"
        '
        'rbAllContacts
        '
        Me.rbAllContacts.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAllContacts.Location = New System.Drawing.Point(16, 16)
        Me.rbAllContacts.Name = "rbAllContacts"
        Me.rbAllContacts.TabIndex = 0
        Me.rbAllContacts.Text = "All users"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.dtpTo)
        Me.GroupBox2.Controls.Add(Me.dtpFrom)
        Me.GroupBox2.Controls.Add(Me.rbSelectedDates)
        Me.GroupBox2.Controls.Add(Me.rbAllDates)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 136)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(184, 120)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Creation date:"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(33, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 23)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "From:"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(33, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 17)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "To:"
        '
        'dtpTo
        '
        Me.dtpTo.CustomFormat = """yyyy/MM/dd"""
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpTo.Location = New System.Drawing.Point(71, 93)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(95, 20)
        Me.dtpTo.TabIndex = 9
        '
        'dtpFrom
        '
        Me.dtpFrom.CustomFormat = """yyyy/MM/dd"""
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFrom.Location = New System.Drawing.Point(71, 67)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(95, 20)
        Me.dtpFrom.TabIndex = 8
        '
        'rbSelectedDates
        '
        Me.rbSelectedDates.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSelectedDates.Location = New System.Drawing.Point(15, 43)
        Me.rbSelectedDates.Name = "rbSelectedDates"
        Me.rbSelectedDates.Size = New System.Drawing.Size(104, 16)
        Me.rbSelectedDates.TabIndex = 5
        Me.rbSelectedDates.Text = "Selected dates"
        '
        'rbAllDates
        '
        Me.rbAllDates.Checked = True
        Me.rbAllDates.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAllDates.Location = New System.Drawing.Point(15, 19)
        Me.rbAllDates.Name = "rbAllDates"
        Me.rbAllDates.TabIndex = 4
        Me.rbAllDates.TabStop = True
        Me.rbAllDates.Text = "All dates"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkInactive)
        Me.GroupBox1.Controls.Add(Me.chkLost)
        Me.GroupBox1.Controls.Add(Me.chkWon)
        Me.GroupBox1.Controls.Add(Me.chkOpen)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(184, 120)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sales status"
        '
        'chkInactive
        '
        Me.chkInactive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkInactive.Location = New System.Drawing.Point(15, 89)
        Me.chkInactive.Name = "chkInactive"
        Me.chkInactive.Size = New System.Drawing.Size(96, 24)
        Me.chkInactive.TabIndex = 3
        Me.chkInactive.Text = "Inactive"
        '
        'chkLost
        '
        Me.chkLost.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLost.Location = New System.Drawing.Point(15, 65)
        Me.chkLost.Name = "chkLost"
        Me.chkLost.Size = New System.Drawing.Size(96, 24)
        Me.chkLost.TabIndex = 2
        Me.chkLost.Text = "Closed - Lost"
        '
        'chkWon
        '
        Me.chkWon.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWon.Location = New System.Drawing.Point(15, 41)
        Me.chkWon.Name = "chkWon"
        Me.chkWon.Size = New System.Drawing.Size(96, 24)
        Me.chkWon.TabIndex = 1
        Me.chkWon.Text = "Closed - Won"
        '
        'chkOpen
        '
        Me.chkOpen.Checked = True
        Me.chkOpen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOpen.Location = New System.Drawing.Point(15, 17)
        Me.chkOpen.Name = "chkOpen"
        Me.chkOpen.Size = New System.Drawing.Size(96, 24)
        Me.chkOpen.TabIndex = 0
        Me.chkOpen.Text = "Open"
        '
        'Condition1
        '
        Me.Condition1.Controls.Add(Me.chkCondition1)
        Me.Condition1.Controls.Add(Me.GroupBox5)
        Me.Condition1.Location = New System.Drawing.Point(4, 22)
        Me.Condition1.Name = "Condition1"
        Me.Condition1.Size = New System.Drawing.Size(424, 270)
        Me.Condition1.TabIndex = 2
        Me.Condition1.Text = "1st Condition"
        '
        'chkCondition1
        '
        Me.chkCondition1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCondition1.Location = New System.Drawing.Point(16, 8)
        Me.chkCondition1.Name = "chkCondition1"
        Me.chkCondition1.Size = New System.Drawing.Size(232, 24)
        Me.chkCondition1.TabIndex = 1
        Me.chkCondition1.Text = "Apply a first condition as described below"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cboCondition1)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.pnNumeric1)
        Me.GroupBox5.Controls.Add(Me.pnCustom1)
        Me.GroupBox5.Controls.Add(Me.pnList1)
        Me.GroupBox5.Controls.Add(Me.pnDates1)
        Me.GroupBox5.Controls.Add(Me.pnStage1)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Location = New System.Drawing.Point(16, 32)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(368, 224)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "First condition description:"
        '
        'cboCondition1
        '
        Me.cboCondition1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCondition1.Location = New System.Drawing.Point(73, 31)
        Me.cboCondition1.Name = "cboCondition1"
        Me.cboCondition1.Size = New System.Drawing.Size(185, 21)
        Me.cboCondition1.Sorted = True
        Me.cboCondition1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(25, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Field:"
        '
        'pnNumeric1
        '
        Me.pnNumeric1.Controls.Add(Me.Label7)
        Me.pnNumeric1.Controls.Add(Me.Label6)
        Me.pnNumeric1.Controls.Add(Me.Label5)
        Me.pnNumeric1.Controls.Add(Me.txtAnd1)
        Me.pnNumeric1.Controls.Add(Me.txtBetween1)
        Me.pnNumeric1.Location = New System.Drawing.Point(60, 60)
        Me.pnNumeric1.Name = "pnNumeric1"
        Me.pnNumeric1.Size = New System.Drawing.Size(206, 101)
        Me.pnNumeric1.TabIndex = 15
        Me.pnNumeric1.Visible = False
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Location = New System.Drawing.Point(71, 69)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "(blank = no max.)"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(13, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 17)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "And:"
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(13, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 18)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Between:"
        '
        'txtAnd1
        '
        Me.txtAnd1.Location = New System.Drawing.Point(71, 46)
        Me.txtAnd1.Name = "txtAnd1"
        Me.txtAnd1.Size = New System.Drawing.Size(121, 20)
        Me.txtAnd1.TabIndex = 1
        Me.txtAnd1.Text = ""
        '
        'txtBetween1
        '
        Me.txtBetween1.Location = New System.Drawing.Point(71, 15)
        Me.txtBetween1.Name = "txtBetween1"
        Me.txtBetween1.Size = New System.Drawing.Size(121, 20)
        Me.txtBetween1.TabIndex = 0
        Me.txtBetween1.Text = ""
        '
        'pnCustom1
        '
        Me.pnCustom1.Controls.Add(Me.Label22)
        Me.pnCustom1.Controls.Add(Me.txtCustom1)
        Me.pnCustom1.Location = New System.Drawing.Point(60, 60)
        Me.pnCustom1.Name = "pnCustom1"
        Me.pnCustom1.Size = New System.Drawing.Size(231, 64)
        Me.pnCustom1.TabIndex = 22
        Me.pnCustom1.Visible = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(13, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(43, 20)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Value:"
        '
        'txtCustom1
        '
        Me.txtCustom1.Location = New System.Drawing.Point(71, 15)
        Me.txtCustom1.Name = "txtCustom1"
        Me.txtCustom1.Size = New System.Drawing.Size(125, 20)
        Me.txtCustom1.TabIndex = 6
        Me.txtCustom1.Text = ""
        '
        'pnList1
        '
        Me.pnList1.Controls.Add(Me.Label17)
        Me.pnList1.Controls.Add(Me.lstCharacter1)
        Me.pnList1.Location = New System.Drawing.Point(60, 60)
        Me.pnList1.Name = "pnList1"
        Me.pnList1.Size = New System.Drawing.Size(285, 150)
        Me.pnList1.TabIndex = 17
        Me.pnList1.Visible = False
        '
        'Label17
        '
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label17.Location = New System.Drawing.Point(13, 9)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(180, 15)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "Select one or more items:"
        '
        'lstCharacter1
        '
        Me.lstCharacter1.Location = New System.Drawing.Point(13, 26)
        Me.lstCharacter1.Name = "lstCharacter1"
        Me.lstCharacter1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstCharacter1.Size = New System.Drawing.Size(184, 108)
        Me.lstCharacter1.Sorted = True
        Me.lstCharacter1.TabIndex = 4
        '
        'pnDates1
        '
        Me.pnDates1.Controls.Add(Me.dtpAnd1)
        Me.pnDates1.Controls.Add(Me.dtpBetween1)
        Me.pnDates1.Controls.Add(Me.Label8)
        Me.pnDates1.Controls.Add(Me.Label9)
        Me.pnDates1.Location = New System.Drawing.Point(60, 60)
        Me.pnDates1.Name = "pnDates1"
        Me.pnDates1.Size = New System.Drawing.Size(206, 101)
        Me.pnDates1.TabIndex = 16
        Me.pnDates1.Visible = False
        '
        'dtpAnd1
        '
        Me.dtpAnd1.CustomFormat = """yyyy/MM/dd"""
        Me.dtpAnd1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpAnd1.Location = New System.Drawing.Point(71, 46)
        Me.dtpAnd1.Name = "dtpAnd1"
        Me.dtpAnd1.Size = New System.Drawing.Size(102, 20)
        Me.dtpAnd1.TabIndex = 7
        Me.dtpAnd1.Value = New Date(2004, 12, 5, 17, 40, 3, 307)
        '
        'dtpBetween1
        '
        Me.dtpBetween1.CustomFormat = """yyyy/MM/dd"""
        Me.dtpBetween1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBetween1.Location = New System.Drawing.Point(71, 15)
        Me.dtpBetween1.Name = "dtpBetween1"
        Me.dtpBetween1.Size = New System.Drawing.Size(102, 20)
        Me.dtpBetween1.TabIndex = 6
        Me.dtpBetween1.Value = New Date(2004, 12, 5, 17, 40, 3, 338)
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label8.Location = New System.Drawing.Point(13, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 17)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "And:"
        '
        'Label9
        '
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label9.Location = New System.Drawing.Point(13, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 18)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Between:"
        '
        'pnStage1
        '
        Me.pnStage1.Controls.Add(Me.Label10)
        Me.pnStage1.Controls.Add(Me.Label4)
        Me.pnStage1.Controls.Add(Me.cboStage1)
        Me.pnStage1.Controls.Add(Me.cboProcess1)
        Me.pnStage1.Location = New System.Drawing.Point(60, 60)
        Me.pnStage1.Name = "pnStage1"
        Me.pnStage1.Size = New System.Drawing.Size(232, 87)
        Me.pnStage1.TabIndex = 19
        Me.pnStage1.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(13, 51)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 15)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Stage:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Process:"
        '
        'cboStage1
        '
        Me.cboStage1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStage1.Location = New System.Drawing.Point(71, 46)
        Me.cboStage1.Name = "cboStage1"
        Me.cboStage1.Size = New System.Drawing.Size(153, 21)
        Me.cboStage1.TabIndex = 1
        '
        'cboProcess1
        '
        Me.cboProcess1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcess1.Location = New System.Drawing.Point(71, 15)
        Me.cboProcess1.Name = "cboProcess1"
        Me.cboProcess1.Size = New System.Drawing.Size(153, 21)
        Me.cboProcess1.TabIndex = 0
        '
        'Condition2
        '
        Me.Condition2.Controls.Add(Me.chkCondition2)
        Me.Condition2.Controls.Add(Me.GroupBox6)
        Me.Condition2.Location = New System.Drawing.Point(4, 22)
        Me.Condition2.Name = "Condition2"
        Me.Condition2.Size = New System.Drawing.Size(424, 270)
        Me.Condition2.TabIndex = 3
        Me.Condition2.Text = "2nd Condition"
        '
        'chkCondition2
        '
        Me.chkCondition2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCondition2.Location = New System.Drawing.Point(16, 8)
        Me.chkCondition2.Name = "chkCondition2"
        Me.chkCondition2.Size = New System.Drawing.Size(252, 24)
        Me.chkCondition2.TabIndex = 3
        Me.chkCondition2.Text = "Apply a second condition as described below"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cboCondition2)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.pnCustom2)
        Me.GroupBox6.Controls.Add(Me.pnNumeric2)
        Me.GroupBox6.Controls.Add(Me.pnStage2)
        Me.GroupBox6.Controls.Add(Me.pnDates2)
        Me.GroupBox6.Controls.Add(Me.pnList2)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox6.Location = New System.Drawing.Point(16, 32)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(368, 224)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Second condition description:"
        '
        'cboCondition2
        '
        Me.cboCondition2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCondition2.Location = New System.Drawing.Point(73, 31)
        Me.cboCondition2.Name = "cboCondition2"
        Me.cboCondition2.Size = New System.Drawing.Size(185, 21)
        Me.cboCondition2.Sorted = True
        Me.cboCondition2.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label11.Location = New System.Drawing.Point(25, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 16)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Field:"
        '
        'pnCustom2
        '
        Me.pnCustom2.Controls.Add(Me.Label21)
        Me.pnCustom2.Controls.Add(Me.txtCustom2)
        Me.pnCustom2.Location = New System.Drawing.Point(60, 60)
        Me.pnCustom2.Name = "pnCustom2"
        Me.pnCustom2.Size = New System.Drawing.Size(231, 64)
        Me.pnCustom2.TabIndex = 21
        Me.pnCustom2.Visible = False
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(13, 20)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(46, 20)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "Value:"
        '
        'txtCustom2
        '
        Me.txtCustom2.Location = New System.Drawing.Point(71, 15)
        Me.txtCustom2.Name = "txtCustom2"
        Me.txtCustom2.Size = New System.Drawing.Size(125, 20)
        Me.txtCustom2.TabIndex = 6
        Me.txtCustom2.Text = ""
        '
        'pnNumeric2
        '
        Me.pnNumeric2.Controls.Add(Me.Label12)
        Me.pnNumeric2.Controls.Add(Me.Label13)
        Me.pnNumeric2.Controls.Add(Me.Label14)
        Me.pnNumeric2.Controls.Add(Me.txtAnd2)
        Me.pnNumeric2.Controls.Add(Me.txtBetween2)
        Me.pnNumeric2.Location = New System.Drawing.Point(60, 60)
        Me.pnNumeric2.Name = "pnNumeric2"
        Me.pnNumeric2.Size = New System.Drawing.Size(206, 100)
        Me.pnNumeric2.TabIndex = 4
        Me.pnNumeric2.Visible = False
        '
        'Label12
        '
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label12.Location = New System.Drawing.Point(71, 69)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "(blank = no max.)"
        '
        'Label13
        '
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label13.Location = New System.Drawing.Point(13, 51)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(35, 17)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "And:"
        '
        'Label14
        '
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label14.Location = New System.Drawing.Point(13, 20)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(52, 18)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Between:"
        '
        'txtAnd2
        '
        Me.txtAnd2.Location = New System.Drawing.Point(71, 46)
        Me.txtAnd2.Name = "txtAnd2"
        Me.txtAnd2.Size = New System.Drawing.Size(121, 20)
        Me.txtAnd2.TabIndex = 1
        Me.txtAnd2.Text = ""
        '
        'txtBetween2
        '
        Me.txtBetween2.Location = New System.Drawing.Point(71, 15)
        Me.txtBetween2.Name = "txtBetween2"
        Me.txtBetween2.Size = New System.Drawing.Size(121, 20)
        Me.txtBetween2.TabIndex = 0
        Me.txtBetween2.Text = ""
        '
        'pnStage2
        '
        Me.pnStage2.Controls.Add(Me.Label19)
        Me.pnStage2.Controls.Add(Me.Label20)
        Me.pnStage2.Controls.Add(Me.cboStage2)
        Me.pnStage2.Controls.Add(Me.cboProcess2)
        Me.pnStage2.Location = New System.Drawing.Point(60, 60)
        Me.pnStage2.Name = "pnStage2"
        Me.pnStage2.Size = New System.Drawing.Size(232, 87)
        Me.pnStage2.TabIndex = 20
        Me.pnStage2.Visible = False
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(13, 51)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(47, 15)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Stage:"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(13, 20)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 16)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Process:"
        '
        'cboStage2
        '
        Me.cboStage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStage2.Location = New System.Drawing.Point(72, 46)
        Me.cboStage2.Name = "cboStage2"
        Me.cboStage2.Size = New System.Drawing.Size(152, 21)
        Me.cboStage2.TabIndex = 1
        '
        'cboProcess2
        '
        Me.cboProcess2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcess2.Location = New System.Drawing.Point(71, 15)
        Me.cboProcess2.Name = "cboProcess2"
        Me.cboProcess2.Size = New System.Drawing.Size(153, 21)
        Me.cboProcess2.TabIndex = 0
        '
        'pnDates2
        '
        Me.pnDates2.Controls.Add(Me.dtpAnd2)
        Me.pnDates2.Controls.Add(Me.dtpBetween2)
        Me.pnDates2.Controls.Add(Me.Label15)
        Me.pnDates2.Controls.Add(Me.Label16)
        Me.pnDates2.Location = New System.Drawing.Point(60, 60)
        Me.pnDates2.Name = "pnDates2"
        Me.pnDates2.Size = New System.Drawing.Size(206, 101)
        Me.pnDates2.TabIndex = 22
        Me.pnDates2.Visible = False
        '
        'dtpAnd2
        '
        Me.dtpAnd2.CustomFormat = """yyyy/MM/dd"""
        Me.dtpAnd2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpAnd2.Location = New System.Drawing.Point(71, 46)
        Me.dtpAnd2.Name = "dtpAnd2"
        Me.dtpAnd2.Size = New System.Drawing.Size(102, 20)
        Me.dtpAnd2.TabIndex = 7
        '
        'dtpBetween2
        '
        Me.dtpBetween2.CustomFormat = """yyyy/MM/dd"""
        Me.dtpBetween2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBetween2.Location = New System.Drawing.Point(71, 15)
        Me.dtpBetween2.Name = "dtpBetween2"
        Me.dtpBetween2.Size = New System.Drawing.Size(102, 20)
        Me.dtpBetween2.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label15.Location = New System.Drawing.Point(13, 51)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(35, 17)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "And:"
        '
        'Label16
        '
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label16.Location = New System.Drawing.Point(13, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 18)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Between:"
        '
        'pnList2
        '
        Me.pnList2.Controls.Add(Me.Label18)
        Me.pnList2.Controls.Add(Me.lstCharacter2)
        Me.pnList2.Location = New System.Drawing.Point(60, 60)
        Me.pnList2.Name = "pnList2"
        Me.pnList2.Size = New System.Drawing.Size(253, 151)
        Me.pnList2.TabIndex = 3
        Me.pnList2.Visible = False
        '
        'Label18
        '
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label18.Location = New System.Drawing.Point(13, 9)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(180, 12)
        Me.Label18.TabIndex = 9
        Me.Label18.Text = "Select one or more items:"
        '
        'lstCharacter2
        '
        Me.lstCharacter2.Location = New System.Drawing.Point(13, 26)
        Me.lstCharacter2.Name = "lstCharacter2"
        Me.lstCharacter2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstCharacter2.Size = New System.Drawing.Size(184, 108)
        Me.lstCharacter2.Sorted = True
        Me.lstCharacter2.TabIndex = 4
        '
        'VirtualLVW
        '
        Me.VirtualLVW.GridLines = True
        Me.VirtualLVW.Location = New System.Drawing.Point(32, 352)
        Me.VirtualLVW.Name = "VirtualLVW"
        Me.VirtualLVW.Size = New System.Drawing.Size(392, 216)
        Me.VirtualLVW.TabIndex = 4
        Me.VirtualLVW.View = System.Windows.Forms.View.Details
        '
        'FrmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 347)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.VirtualLVW)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "FrmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advanced Sales Lookup, Export and Reports"
        Me.TabControl1.ResumeLayout(False)
        Me.General.ResumeLayout(False)
        Me.gbReport.ResumeLayout(False)
        Me.gbOutput.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Filter.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.gbContactsManaged.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Condition1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.pnNumeric1.ResumeLayout(False)
        Me.pnCustom1.ResumeLayout(False)
        Me.pnList1.ResumeLayout(False)
        Me.pnDates1.ResumeLayout(False)
        Me.pnStage1.ResumeLayout(False)
        Me.Condition2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.pnCustom2.ResumeLayout(False)
        Me.pnNumeric2.ResumeLayout(False)
        Me.pnStage2.ResumeLayout(False)
        Me.pnDates2.ResumeLayout(False)
        Me.pnList2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
