<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewCampaignWizard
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
        Me.P2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboSavedSegments = New System.Windows.Forms.ComboBox()
        Me.rbSavedSegment = New System.Windows.Forms.RadioButton()
        Me.cboStaticSegments = New System.Windows.Forms.ComboBox()
        Me.rbStaticSegment = New System.Windows.Forms.RadioButton()
        Me.cboActGroups = New System.Windows.Forms.ComboBox()
        Me.rbActGroup = New System.Windows.Forms.RadioButton()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.rbCurrentLookup = New System.Windows.Forms.RadioButton()
        Me.btnImpact = New System.Windows.Forms.Button()
        Me.rbMailingGroup = New System.Windows.Forms.RadioButton()
        Me.cboMailingGroups = New System.Windows.Forms.ComboBox()
        Me.P1 = New System.Windows.Forms.TabPage()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboCampaigns = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.P0 = New System.Windows.Forms.TabPage()
        Me.cboLists = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.P3 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbSave = New System.Windows.Forms.RadioButton()
        Me.cboAMPM = New System.Windows.Forms.ComboBox()
        Me.rbSendNow = New System.Windows.Forms.RadioButton()
        Me.rbSchedule = New System.Windows.Forms.RadioButton()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboMinutes = New System.Windows.Forms.ComboBox()
        Me.cboHours = New System.Windows.Forms.ComboBox()
        Me.P4 = New System.Windows.Forms.TabPage()
        Me.btnSendTest = New System.Windows.Forms.Button()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lbSendTo = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbAction = New System.Windows.Forms.Label()
        Me.lbName = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lbImpact = New System.Windows.Forms.Label()
        Me.lbBasedOn = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.bwGetCampaigns = New System.ComponentModel.BackgroundWorker()
        Me.bwEvaluateImpact = New System.ComponentModel.BackgroundWorker()
        Me.bwExportContacts = New System.ComponentModel.BackgroundWorker()
        Me.P2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.P1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.P0.SuspendLayout()
        Me.P3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.P4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'P2
        '
        Me.P2.BackColor = System.Drawing.SystemColors.Control
        Me.P2.Controls.Add(Me.GroupBox2)
        Me.P2.Location = New System.Drawing.Point(4, 22)
        Me.P2.Name = "P2"
        Me.P2.Padding = New System.Windows.Forms.Padding(3)
        Me.P2.Size = New System.Drawing.Size(477, 351)
        Me.P2.TabIndex = 1
        Me.P2.Text = "P2"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboSavedSegments)
        Me.GroupBox2.Controls.Add(Me.rbSavedSegment)
        Me.GroupBox2.Controls.Add(Me.cboStaticSegments)
        Me.GroupBox2.Controls.Add(Me.rbStaticSegment)
        Me.GroupBox2.Controls.Add(Me.cboActGroups)
        Me.GroupBox2.Controls.Add(Me.rbActGroup)
        Me.GroupBox2.Controls.Add(Me.rbAll)
        Me.GroupBox2.Controls.Add(Me.rbCurrentLookup)
        Me.GroupBox2.Controls.Add(Me.btnImpact)
        Me.GroupBox2.Controls.Add(Me.rbMailingGroup)
        Me.GroupBox2.Controls.Add(Me.cboMailingGroups)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 24)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(444, 314)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select a Target:"
        '
        'cboSavedSegments
        '
        Me.cboSavedSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSavedSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboSavedSegments.FormattingEnabled = True
        Me.cboSavedSegments.Location = New System.Drawing.Point(39, 171)
        Me.cboSavedSegments.Name = "cboSavedSegments"
        Me.cboSavedSegments.Size = New System.Drawing.Size(308, 21)
        Me.cboSavedSegments.TabIndex = 10
        '
        'rbSavedSegment
        '
        Me.rbSavedSegment.AutoSize = True
        Me.rbSavedSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSavedSegment.Location = New System.Drawing.Point(21, 149)
        Me.rbSavedSegment.Name = "rbSavedSegment"
        Me.rbSavedSegment.Size = New System.Drawing.Size(199, 18)
        Me.rbSavedSegment.TabIndex = 9
        Me.rbSavedSegment.Text = "Subscribers of this Saved Segment:"
        Me.rbSavedSegment.UseVisualStyleBackColor = True
        '
        'cboStaticSegments
        '
        Me.cboStaticSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStaticSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboStaticSegments.FormattingEnabled = True
        Me.cboStaticSegments.Location = New System.Drawing.Point(39, 119)
        Me.cboStaticSegments.Name = "cboStaticSegments"
        Me.cboStaticSegments.Size = New System.Drawing.Size(308, 21)
        Me.cboStaticSegments.TabIndex = 4
        '
        'rbStaticSegment
        '
        Me.rbStaticSegment.AutoSize = True
        Me.rbStaticSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStaticSegment.Location = New System.Drawing.Point(21, 97)
        Me.rbStaticSegment.Name = "rbStaticSegment"
        Me.rbStaticSegment.Size = New System.Drawing.Size(195, 18)
        Me.rbStaticSegment.TabIndex = 3
        Me.rbStaticSegment.Text = "Subscribers of this Static Segment:"
        Me.rbStaticSegment.UseVisualStyleBackColor = True
        '
        'cboActGroups
        '
        Me.cboActGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboActGroups.FormattingEnabled = True
        Me.cboActGroups.Location = New System.Drawing.Point(39, 252)
        Me.cboActGroups.Name = "cboActGroups"
        Me.cboActGroups.Size = New System.Drawing.Size(308, 21)
        Me.cboActGroups.TabIndex = 7
        '
        'rbActGroup
        '
        Me.rbActGroup.AutoSize = True
        Me.rbActGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbActGroup.Location = New System.Drawing.Point(21, 229)
        Me.rbActGroup.Name = "rbActGroup"
        Me.rbActGroup.Size = New System.Drawing.Size(311, 18)
        Me.rbActGroup.TabIndex = 6
        Me.rbActGroup.Text = "A new Static Segment created by exporting this Act! Group:"
        Me.rbActGroup.UseVisualStyleBackColor = True
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Checked = True
        Me.rbAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAll.Location = New System.Drawing.Point(21, 23)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(100, 18)
        Me.rbAll.TabIndex = 0
        Me.rbAll.TabStop = True
        Me.rbAll.Text = "All Subscribers"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'rbCurrentLookup
        '
        Me.rbCurrentLookup.AutoSize = True
        Me.rbCurrentLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurrentLookup.Location = New System.Drawing.Point(21, 200)
        Me.rbCurrentLookup.Name = "rbCurrentLookup"
        Me.rbCurrentLookup.Size = New System.Drawing.Size(332, 18)
        Me.rbCurrentLookup.TabIndex = 5
        Me.rbCurrentLookup.Text = "A new Static Segment created by exporting the Current Lookup."
        Me.rbCurrentLookup.UseVisualStyleBackColor = True
        '
        'btnImpact
        '
        Me.btnImpact.Enabled = False
        Me.btnImpact.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImpact.Location = New System.Drawing.Point(264, 285)
        Me.btnImpact.Name = "btnImpact"
        Me.btnImpact.Size = New System.Drawing.Size(156, 23)
        Me.btnImpact.TabIndex = 8
        Me.btnImpact.Text = "Measure Export Impact..."
        Me.btnImpact.UseVisualStyleBackColor = True
        '
        'rbMailingGroup
        '
        Me.rbMailingGroup.AutoSize = True
        Me.rbMailingGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbMailingGroup.Location = New System.Drawing.Point(21, 47)
        Me.rbMailingGroup.Name = "rbMailingGroup"
        Me.rbMailingGroup.Size = New System.Drawing.Size(203, 18)
        Me.rbMailingGroup.TabIndex = 1
        Me.rbMailingGroup.Text = "Subscribers of this MailChimp Group:"
        Me.rbMailingGroup.UseVisualStyleBackColor = True
        '
        'cboMailingGroups
        '
        Me.cboMailingGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMailingGroups.FormattingEnabled = True
        Me.cboMailingGroups.Location = New System.Drawing.Point(39, 69)
        Me.cboMailingGroups.Name = "cboMailingGroups"
        Me.cboMailingGroups.Size = New System.Drawing.Size(308, 21)
        Me.cboMailingGroups.TabIndex = 2
        '
        'P1
        '
        Me.P1.BackColor = System.Drawing.SystemColors.Control
        Me.P1.Controls.Add(Me.txtName)
        Me.P1.Controls.Add(Me.Label6)
        Me.P1.Controls.Add(Me.cboCampaigns)
        Me.P1.Controls.Add(Me.Label1)
        Me.P1.Location = New System.Drawing.Point(4, 22)
        Me.P1.Name = "P1"
        Me.P1.Padding = New System.Windows.Forms.Padding(3)
        Me.P1.Size = New System.Drawing.Size(477, 351)
        Me.P1.TabIndex = 0
        Me.P1.Text = "P1"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(28, 41)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(305, 20)
        Me.txtName.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(26, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(141, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Name of the new Campaign:"
        '
        'cboCampaigns
        '
        Me.cboCampaigns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCampaigns.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboCampaigns.FormattingEnabled = True
        Me.cboCampaigns.Location = New System.Drawing.Point(29, 97)
        Me.cboCampaigns.Name = "cboCampaigns"
        Me.cboCampaigns.Size = New System.Drawing.Size(305, 21)
        Me.cboCampaigns.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(163, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Based on this Existing Campaign:"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.P0)
        Me.TabControl1.Controls.Add(Me.P1)
        Me.TabControl1.Controls.Add(Me.P2)
        Me.TabControl1.Controls.Add(Me.P3)
        Me.TabControl1.Controls.Add(Me.P4)
        Me.TabControl1.Location = New System.Drawing.Point(-3, -27)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(485, 377)
        Me.TabControl1.TabIndex = 0
        '
        'P0
        '
        Me.P0.BackColor = System.Drawing.SystemColors.Control
        Me.P0.Controls.Add(Me.cboLists)
        Me.P0.Controls.Add(Me.Label7)
        Me.P0.Location = New System.Drawing.Point(4, 22)
        Me.P0.Name = "P0"
        Me.P0.Size = New System.Drawing.Size(477, 351)
        Me.P0.TabIndex = 4
        Me.P0.Text = "P0"
        '
        'cboLists
        '
        Me.cboLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLists.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboLists.FormattingEnabled = True
        Me.cboLists.Location = New System.Drawing.Point(29, 43)
        Me.cboLists.Name = "cboLists"
        Me.cboLists.Size = New System.Drawing.Size(248, 21)
        Me.cboLists.Sorted = True
        Me.cboLists.TabIndex = 41
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(26, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(242, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Select the List you want to create a Campaign for:"
        '
        'P3
        '
        Me.P3.BackColor = System.Drawing.SystemColors.Control
        Me.P3.Controls.Add(Me.GroupBox1)
        Me.P3.Location = New System.Drawing.Point(4, 22)
        Me.P3.Name = "P3"
        Me.P3.Size = New System.Drawing.Size(477, 351)
        Me.P3.TabIndex = 2
        Me.P3.Text = "P3"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbSave)
        Me.GroupBox1.Controls.Add(Me.cboAMPM)
        Me.GroupBox1.Controls.Add(Me.rbSendNow)
        Me.GroupBox1.Controls.Add(Me.rbSchedule)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cboMinutes)
        Me.GroupBox1.Controls.Add(Me.cboHours)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(453, 189)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Action:"
        '
        'rbSave
        '
        Me.rbSave.AutoSize = True
        Me.rbSave.Checked = True
        Me.rbSave.Location = New System.Drawing.Point(19, 24)
        Me.rbSave.Name = "rbSave"
        Me.rbSave.Size = New System.Drawing.Size(50, 17)
        Me.rbSave.TabIndex = 15
        Me.rbSave.TabStop = True
        Me.rbSave.Text = "Save"
        Me.rbSave.UseVisualStyleBackColor = True
        '
        'cboAMPM
        '
        Me.cboAMPM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAMPM.FormattingEnabled = True
        Me.cboAMPM.Items.AddRange(New Object() {"AM", "PM"})
        Me.cboAMPM.Location = New System.Drawing.Point(218, 132)
        Me.cboAMPM.Name = "cboAMPM"
        Me.cboAMPM.Size = New System.Drawing.Size(45, 21)
        Me.cboAMPM.TabIndex = 5
        Me.cboAMPM.Visible = False
        '
        'rbSendNow
        '
        Me.rbSendNow.AutoSize = True
        Me.rbSendNow.Location = New System.Drawing.Point(19, 47)
        Me.rbSendNow.Name = "rbSendNow"
        Me.rbSendNow.Size = New System.Drawing.Size(75, 17)
        Me.rbSendNow.TabIndex = 0
        Me.rbSendNow.Text = "Send Now"
        Me.rbSendNow.UseVisualStyleBackColor = True
        '
        'rbSchedule
        '
        Me.rbSchedule.AutoSize = True
        Me.rbSchedule.Location = New System.Drawing.Point(19, 72)
        Me.rbSchedule.Name = "rbSchedule"
        Me.rbSchedule.Size = New System.Drawing.Size(91, 17)
        Me.rbSchedule.TabIndex = 1
        Me.rbSchedule.Text = "Schedule For:"
        Me.rbSchedule.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(96, 100)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(167, 20)
        Me.DateTimePicker1.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(39, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Date:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(38, 135)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Time:"
        '
        'cboMinutes
        '
        Me.cboMinutes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMinutes.FormattingEnabled = True
        Me.cboMinutes.Items.AddRange(New Object() {"00", "15", "30", "45"})
        Me.cboMinutes.Location = New System.Drawing.Point(169, 132)
        Me.cboMinutes.Name = "cboMinutes"
        Me.cboMinutes.Size = New System.Drawing.Size(45, 21)
        Me.cboMinutes.TabIndex = 4
        '
        'cboHours
        '
        Me.cboHours.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHours.FormattingEnabled = True
        Me.cboHours.Location = New System.Drawing.Point(96, 132)
        Me.cboHours.Name = "cboHours"
        Me.cboHours.Size = New System.Drawing.Size(67, 21)
        Me.cboHours.TabIndex = 3
        '
        'P4
        '
        Me.P4.BackColor = System.Drawing.SystemColors.Control
        Me.P4.Controls.Add(Me.btnSendTest)
        Me.P4.Controls.Add(Me.btnGo)
        Me.P4.Controls.Add(Me.GroupBox3)
        Me.P4.Location = New System.Drawing.Point(4, 22)
        Me.P4.Name = "P4"
        Me.P4.Size = New System.Drawing.Size(477, 351)
        Me.P4.TabIndex = 3
        Me.P4.Text = "P4"
        '
        'btnSendTest
        '
        Me.btnSendTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSendTest.Location = New System.Drawing.Point(341, 230)
        Me.btnSendTest.Name = "btnSendTest"
        Me.btnSendTest.Size = New System.Drawing.Size(102, 23)
        Me.btnSendTest.TabIndex = 12
        Me.btnSendTest.Text = "Send a Test..."
        Me.btnSendTest.UseVisualStyleBackColor = True
        '
        'btnGo
        '
        Me.btnGo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGo.Location = New System.Drawing.Point(341, 259)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(102, 23)
        Me.btnGo.TabIndex = 11
        Me.btnGo.Text = "Go"
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lbSendTo)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.lbAction)
        Me.GroupBox3.Controls.Add(Me.lbName)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.lbImpact)
        Me.GroupBox3.Controls.Add(Me.lbBasedOn)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(11, 22)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(453, 192)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Summary:"
        '
        'lbSendTo
        '
        Me.lbSendTo.AutoSize = True
        Me.lbSendTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSendTo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbSendTo.Location = New System.Drawing.Point(77, 79)
        Me.lbSendTo.Name = "lbSendTo"
        Me.lbSendTo.Size = New System.Drawing.Size(35, 13)
        Me.lbSendTo.TabIndex = 6
        Me.lbSendTo.Text = "Name"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Name: "
        '
        'lbAction
        '
        Me.lbAction.AutoSize = True
        Me.lbAction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAction.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbAction.Location = New System.Drawing.Point(77, 131)
        Me.lbAction.Name = "lbAction"
        Me.lbAction.Size = New System.Drawing.Size(35, 13)
        Me.lbAction.TabIndex = 10
        Me.lbAction.Text = "Name"
        '
        'lbName
        '
        Me.lbName.AutoSize = True
        Me.lbName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbName.Location = New System.Drawing.Point(77, 27)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(35, 13)
        Me.lbName.TabIndex = 2
        Me.lbName.Text = "Name"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(13, 131)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 13)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "Action:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(13, 53)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Based on:"
        '
        'lbImpact
        '
        Me.lbImpact.AutoSize = True
        Me.lbImpact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImpact.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbImpact.Location = New System.Drawing.Point(77, 105)
        Me.lbImpact.Name = "lbImpact"
        Me.lbImpact.Size = New System.Drawing.Size(35, 13)
        Me.lbImpact.TabIndex = 8
        Me.lbImpact.Text = "Name"
        '
        'lbBasedOn
        '
        Me.lbBasedOn.AutoSize = True
        Me.lbBasedOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBasedOn.Location = New System.Drawing.Point(77, 53)
        Me.lbBasedOn.Name = "lbBasedOn"
        Me.lbBasedOn.Size = New System.Drawing.Size(35, 13)
        Me.lbBasedOn.TabIndex = 4
        Me.lbBasedOn.Text = "Name"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(13, 105)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(42, 13)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "Impact:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 79)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(51, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Send To:"
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(366, 359)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 10
        Me.btnNext.Text = "Next >"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(285, 359)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 9
        Me.btnPrevious.Text = "< Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 274)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(477, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 41
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'bwGetCampaigns
        '
        '
        'bwEvaluateImpact
        '
        '
        'bwExportContacts
        '
        '
        'frmNewCampaignWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(477, 391)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewCampaignWizard"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Campaign Wizard"
        Me.P2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.P1.ResumeLayout(False)
        Me.P1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.P0.ResumeLayout(False)
        Me.P0.PerformLayout()
        Me.P3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.P4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents P2 As System.Windows.Forms.TabPage
    Friend WithEvents P1 As System.Windows.Forms.TabPage
    Friend WithEvents cboCampaigns As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents P3 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rbStaticSegment As System.Windows.Forms.RadioButton
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents cboStaticSegments As System.Windows.Forms.ComboBox
    Friend WithEvents cboAMPM As System.Windows.Forms.ComboBox
    Friend WithEvents cboMinutes As System.Windows.Forms.ComboBox
    Friend WithEvents cboHours As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents P4 As System.Windows.Forms.TabPage
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents P0 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboLists As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents bwGetCampaigns As System.ComponentModel.BackgroundWorker
    Friend WithEvents rbCurrentLookup As System.Windows.Forms.RadioButton
    Friend WithEvents bwEvaluateImpact As System.ComponentModel.BackgroundWorker
    Friend WithEvents bwExportContacts As System.ComponentModel.BackgroundWorker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents rbSchedule As System.Windows.Forms.RadioButton
    Friend WithEvents rbSendNow As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbAction As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lbImpact As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lbSendTo As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lbBasedOn As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents rbMailingGroup As System.Windows.Forms.RadioButton
    Friend WithEvents cboMailingGroups As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboActGroups As System.Windows.Forms.ComboBox
    Friend WithEvents btnImpact As System.Windows.Forms.Button
    Friend WithEvents rbActGroup As System.Windows.Forms.RadioButton
    Friend WithEvents btnSendTest As System.Windows.Forms.Button
    Friend WithEvents rbSave As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cboSavedSegments As System.Windows.Forms.ComboBox
    Friend WithEvents rbSavedSegment As System.Windows.Forms.RadioButton
End Class
