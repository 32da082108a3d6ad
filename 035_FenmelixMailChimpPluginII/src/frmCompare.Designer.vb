<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompare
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompare))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.P0 = New System.Windows.Forms.TabPage()
        Me.cboLists = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.P1 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbSavedSegment = New System.Windows.Forms.RadioButton()
        Me.cboSavedSegments = New System.Windows.Forms.ComboBox()
        Me.rbMailingGroup = New System.Windows.Forms.RadioButton()
        Me.cboMailingGroups = New System.Windows.Forms.ComboBox()
        Me.rbStaticSegment = New System.Windows.Forms.RadioButton()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.cboStaticSegments = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboActGroups = New System.Windows.Forms.ComboBox()
        Me.rbActGroup = New System.Windows.Forms.RadioButton()
        Me.rbCurrentLookup = New System.Windows.Forms.RadioButton()
        Me.P2 = New System.Windows.Forms.TabPage()
        Me.rbInMC = New System.Windows.Forms.RadioButton()
        Me.rbInAct = New System.Windows.Forms.RadioButton()
        Me.rbBoth = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lbInMC = New System.Windows.Forms.Label()
        Me.lbInAct = New System.Windows.Forms.Label()
        Me.lbBoth = New System.Windows.Forms.Label()
        Me.PR1 = New System.Windows.Forms.TabPage()
        Me.btnActionPR1 = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.rbCreateLookupPR1 = New System.Windows.Forms.RadioButton()
        Me.PR2 = New System.Windows.Forms.TabPage()
        Me.btnActionPR2 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbExportPR2 = New System.Windows.Forms.RadioButton()
        Me.rbCreateLookupPR2 = New System.Windows.Forms.RadioButton()
        Me.cboMailingGroupsPR2 = New System.Windows.Forms.ComboBox()
        Me.chkMailingGroupPR2 = New System.Windows.Forms.CheckBox()
        Me.cboSegmentsPR2 = New System.Windows.Forms.ComboBox()
        Me.chkSegmentPR2 = New System.Windows.Forms.CheckBox()
        Me.PR3 = New System.Windows.Forms.TabPage()
        Me.btnActionPR3 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cboSegmentsPR3 = New System.Windows.Forms.ComboBox()
        Me.rbCopyPR3 = New System.Windows.Forms.RadioButton()
        Me.rbDeletePR3 = New System.Windows.Forms.RadioButton()
        Me.rbUnsubscribePR3 = New System.Windows.Forms.RadioButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.bwLoadItems = New System.ComponentModel.BackgroundWorker()
        Me.TabControl1.SuspendLayout()
        Me.P0.SuspendLayout()
        Me.P1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.P2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.PR1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.PR2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PR3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.P0)
        Me.TabControl1.Controls.Add(Me.P1)
        Me.TabControl1.Controls.Add(Me.P2)
        Me.TabControl1.Controls.Add(Me.PR1)
        Me.TabControl1.Controls.Add(Me.PR2)
        Me.TabControl1.Controls.Add(Me.PR3)
        Me.TabControl1.Location = New System.Drawing.Point(-7, -24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(448, 396)
        Me.TabControl1.TabIndex = 0
        '
        'P0
        '
        Me.P0.BackColor = System.Drawing.SystemColors.Control
        Me.P0.Controls.Add(Me.cboLists)
        Me.P0.Controls.Add(Me.Label7)
        Me.P0.Location = New System.Drawing.Point(4, 22)
        Me.P0.Name = "P0"
        Me.P0.Size = New System.Drawing.Size(440, 370)
        Me.P0.TabIndex = 5
        Me.P0.Text = "P0"
        '
        'cboLists
        '
        Me.cboLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLists.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboLists.FormattingEnabled = True
        Me.cboLists.Location = New System.Drawing.Point(25, 42)
        Me.cboLists.Name = "cboLists"
        Me.cboLists.Size = New System.Drawing.Size(248, 21)
        Me.cboLists.Sorted = True
        Me.cboLists.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(245, 13)
        Me.Label7.TabIndex = 42
        Me.Label7.Text = "Select the List you want to use for the comparison:"
        '
        'P1
        '
        Me.P1.BackColor = System.Drawing.SystemColors.Control
        Me.P1.Controls.Add(Me.GroupBox2)
        Me.P1.Controls.Add(Me.GroupBox1)
        Me.P1.Location = New System.Drawing.Point(4, 22)
        Me.P1.Name = "P1"
        Me.P1.Padding = New System.Windows.Forms.Padding(3)
        Me.P1.Size = New System.Drawing.Size(440, 370)
        Me.P1.TabIndex = 0
        Me.P1.Text = "P1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbSavedSegment)
        Me.GroupBox2.Controls.Add(Me.cboSavedSegments)
        Me.GroupBox2.Controls.Add(Me.rbMailingGroup)
        Me.GroupBox2.Controls.Add(Me.cboMailingGroups)
        Me.GroupBox2.Controls.Add(Me.rbStaticSegment)
        Me.GroupBox2.Controls.Add(Me.rbAll)
        Me.GroupBox2.Controls.Add(Me.cboStaticSegments)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(15, 154)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(397, 206)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select the MailChimp item you want to use for the comparison:"
        '
        'rbSavedSegment
        '
        Me.rbSavedSegment.AutoSize = True
        Me.rbSavedSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSavedSegment.Location = New System.Drawing.Point(24, 151)
        Me.rbSavedSegment.Name = "rbSavedSegment"
        Me.rbSavedSegment.Size = New System.Drawing.Size(199, 18)
        Me.rbSavedSegment.TabIndex = 8
        Me.rbSavedSegment.Text = "Subscribers of this Saved Segment:"
        Me.rbSavedSegment.UseVisualStyleBackColor = True
        '
        'cboSavedSegments
        '
        Me.cboSavedSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSavedSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboSavedSegments.FormattingEnabled = True
        Me.cboSavedSegments.Location = New System.Drawing.Point(43, 173)
        Me.cboSavedSegments.Name = "cboSavedSegments"
        Me.cboSavedSegments.Size = New System.Drawing.Size(307, 21)
        Me.cboSavedSegments.TabIndex = 9
        '
        'rbMailingGroup
        '
        Me.rbMailingGroup.AutoSize = True
        Me.rbMailingGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbMailingGroup.Location = New System.Drawing.Point(24, 53)
        Me.rbMailingGroup.Name = "rbMailingGroup"
        Me.rbMailingGroup.Size = New System.Drawing.Size(203, 18)
        Me.rbMailingGroup.TabIndex = 4
        Me.rbMailingGroup.Text = "Subscribers of this MailChimp Group:"
        Me.rbMailingGroup.UseVisualStyleBackColor = True
        '
        'cboMailingGroups
        '
        Me.cboMailingGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMailingGroups.FormattingEnabled = True
        Me.cboMailingGroups.Location = New System.Drawing.Point(43, 74)
        Me.cboMailingGroups.Name = "cboMailingGroups"
        Me.cboMailingGroups.Size = New System.Drawing.Size(307, 21)
        Me.cboMailingGroups.TabIndex = 5
        '
        'rbStaticSegment
        '
        Me.rbStaticSegment.AutoSize = True
        Me.rbStaticSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStaticSegment.Location = New System.Drawing.Point(24, 100)
        Me.rbStaticSegment.Name = "rbStaticSegment"
        Me.rbStaticSegment.Size = New System.Drawing.Size(195, 18)
        Me.rbStaticSegment.TabIndex = 6
        Me.rbStaticSegment.Text = "Subscribers of this Static Segment:"
        Me.rbStaticSegment.UseVisualStyleBackColor = True
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Checked = True
        Me.rbAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAll.Location = New System.Drawing.Point(24, 28)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(149, 18)
        Me.rbAll.TabIndex = 3
        Me.rbAll.TabStop = True
        Me.rbAll.Text = "All Subscribers of the List"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'cboStaticSegments
        '
        Me.cboStaticSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStaticSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboStaticSegments.FormattingEnabled = True
        Me.cboStaticSegments.Location = New System.Drawing.Point(43, 122)
        Me.cboStaticSegments.Name = "cboStaticSegments"
        Me.cboStaticSegments.Size = New System.Drawing.Size(307, 21)
        Me.cboStaticSegments.TabIndex = 7
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboActGroups)
        Me.GroupBox1.Controls.Add(Me.rbActGroup)
        Me.GroupBox1.Controls.Add(Me.rbCurrentLookup)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(15, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(397, 123)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select the Act! item you want to use for the comparison:"
        '
        'cboActGroups
        '
        Me.cboActGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboActGroups.FormattingEnabled = True
        Me.cboActGroups.Location = New System.Drawing.Point(43, 77)
        Me.cboActGroups.Name = "cboActGroups"
        Me.cboActGroups.Size = New System.Drawing.Size(307, 21)
        Me.cboActGroups.TabIndex = 2
        '
        'rbActGroup
        '
        Me.rbActGroup.AutoSize = True
        Me.rbActGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbActGroup.Location = New System.Drawing.Point(24, 55)
        Me.rbActGroup.Name = "rbActGroup"
        Me.rbActGroup.Size = New System.Drawing.Size(86, 18)
        Me.rbActGroup.TabIndex = 1
        Me.rbActGroup.TabStop = True
        Me.rbActGroup.Text = "This Group:"
        Me.rbActGroup.UseVisualStyleBackColor = True
        '
        'rbCurrentLookup
        '
        Me.rbCurrentLookup.AutoSize = True
        Me.rbCurrentLookup.Checked = True
        Me.rbCurrentLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurrentLookup.Location = New System.Drawing.Point(24, 32)
        Me.rbCurrentLookup.Name = "rbCurrentLookup"
        Me.rbCurrentLookup.Size = New System.Drawing.Size(104, 18)
        Me.rbCurrentLookup.TabIndex = 0
        Me.rbCurrentLookup.TabStop = True
        Me.rbCurrentLookup.Text = "Current Lookup"
        Me.rbCurrentLookup.UseVisualStyleBackColor = True
        '
        'P2
        '
        Me.P2.BackColor = System.Drawing.SystemColors.Control
        Me.P2.Controls.Add(Me.rbInMC)
        Me.P2.Controls.Add(Me.rbInAct)
        Me.P2.Controls.Add(Me.rbBoth)
        Me.P2.Controls.Add(Me.GroupBox5)
        Me.P2.Location = New System.Drawing.Point(4, 22)
        Me.P2.Name = "P2"
        Me.P2.Padding = New System.Windows.Forms.Padding(3)
        Me.P2.Size = New System.Drawing.Size(440, 370)
        Me.P2.TabIndex = 1
        Me.P2.Text = "P2"
        '
        'rbInMC
        '
        Me.rbInMC.AutoSize = True
        Me.rbInMC.Location = New System.Drawing.Point(27, 123)
        Me.rbInMC.Name = "rbInMC"
        Me.rbInMC.Size = New System.Drawing.Size(189, 17)
        Me.rbInMC.TabIndex = 2
        Me.rbInMC.TabStop = True
        Me.rbInMC.Text = "Records In MailChimp / Not in Act!"
        Me.rbInMC.UseVisualStyleBackColor = True
        '
        'rbInAct
        '
        Me.rbInAct.AutoSize = True
        Me.rbInAct.Location = New System.Drawing.Point(27, 84)
        Me.rbInAct.Name = "rbInAct"
        Me.rbInAct.Size = New System.Drawing.Size(189, 17)
        Me.rbInAct.TabIndex = 1
        Me.rbInAct.TabStop = True
        Me.rbInAct.Text = "Records In Act! / Not in MailChimp"
        Me.rbInAct.UseVisualStyleBackColor = True
        '
        'rbBoth
        '
        Me.rbBoth.AutoSize = True
        Me.rbBoth.Checked = True
        Me.rbBoth.Location = New System.Drawing.Point(27, 45)
        Me.rbBoth.Name = "rbBoth"
        Me.rbBoth.Size = New System.Drawing.Size(211, 17)
        Me.rbBoth.TabIndex = 0
        Me.rbBoth.TabStop = True
        Me.rbBoth.Text = "Records who are in Act! and MailChimp"
        Me.rbBoth.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lbInMC)
        Me.GroupBox5.Controls.Add(Me.lbInAct)
        Me.GroupBox5.Controls.Add(Me.lbBoth)
        Me.GroupBox5.Location = New System.Drawing.Point(16, 22)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(396, 150)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Select the type of output:"
        '
        'lbInMC
        '
        Me.lbInMC.AutoSize = True
        Me.lbInMC.Location = New System.Drawing.Point(28, 121)
        Me.lbInMC.Name = "lbInMC"
        Me.lbInMC.Size = New System.Drawing.Size(39, 13)
        Me.lbInMC.TabIndex = 2
        Me.lbInMC.Text = "Label1"
        '
        'lbInAct
        '
        Me.lbInAct.AutoSize = True
        Me.lbInAct.Location = New System.Drawing.Point(28, 82)
        Me.lbInAct.Name = "lbInAct"
        Me.lbInAct.Size = New System.Drawing.Size(39, 13)
        Me.lbInAct.TabIndex = 1
        Me.lbInAct.Text = "Label1"
        '
        'lbBoth
        '
        Me.lbBoth.AutoSize = True
        Me.lbBoth.Location = New System.Drawing.Point(28, 43)
        Me.lbBoth.Name = "lbBoth"
        Me.lbBoth.Size = New System.Drawing.Size(39, 13)
        Me.lbBoth.TabIndex = 0
        Me.lbBoth.Text = "Label1"
        '
        'PR1
        '
        Me.PR1.BackColor = System.Drawing.SystemColors.Control
        Me.PR1.Controls.Add(Me.btnActionPR1)
        Me.PR1.Controls.Add(Me.GroupBox6)
        Me.PR1.Location = New System.Drawing.Point(4, 22)
        Me.PR1.Name = "PR1"
        Me.PR1.Size = New System.Drawing.Size(440, 370)
        Me.PR1.TabIndex = 2
        Me.PR1.Text = "PR1"
        '
        'btnActionPR1
        '
        Me.btnActionPR1.Location = New System.Drawing.Point(309, 294)
        Me.btnActionPR1.Name = "btnActionPR1"
        Me.btnActionPR1.Size = New System.Drawing.Size(103, 23)
        Me.btnActionPR1.TabIndex = 1
        Me.btnActionPR1.Text = "Create Lookup"
        Me.btnActionPR1.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.rbCreateLookupPR1)
        Me.GroupBox6.Location = New System.Drawing.Point(17, 23)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(395, 54)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Select an Action:"
        '
        'rbCreateLookupPR1
        '
        Me.rbCreateLookupPR1.AutoSize = True
        Me.rbCreateLookupPR1.Checked = True
        Me.rbCreateLookupPR1.Location = New System.Drawing.Point(17, 22)
        Me.rbCreateLookupPR1.Name = "rbCreateLookupPR1"
        Me.rbCreateLookupPR1.Size = New System.Drawing.Size(104, 17)
        Me.rbCreateLookupPR1.TabIndex = 0
        Me.rbCreateLookupPR1.TabStop = True
        Me.rbCreateLookupPR1.Text = "Create a Lookup"
        Me.rbCreateLookupPR1.UseVisualStyleBackColor = True
        '
        'PR2
        '
        Me.PR2.BackColor = System.Drawing.SystemColors.Control
        Me.PR2.Controls.Add(Me.btnActionPR2)
        Me.PR2.Controls.Add(Me.GroupBox3)
        Me.PR2.Location = New System.Drawing.Point(4, 22)
        Me.PR2.Name = "PR2"
        Me.PR2.Size = New System.Drawing.Size(440, 370)
        Me.PR2.TabIndex = 3
        Me.PR2.Text = "PR2"
        '
        'btnActionPR2
        '
        Me.btnActionPR2.Location = New System.Drawing.Point(309, 294)
        Me.btnActionPR2.Name = "btnActionPR2"
        Me.btnActionPR2.Size = New System.Drawing.Size(103, 23)
        Me.btnActionPR2.TabIndex = 6
        Me.btnActionPR2.Text = "Create Lookup"
        Me.btnActionPR2.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbExportPR2)
        Me.GroupBox3.Controls.Add(Me.rbCreateLookupPR2)
        Me.GroupBox3.Controls.Add(Me.cboMailingGroupsPR2)
        Me.GroupBox3.Controls.Add(Me.chkMailingGroupPR2)
        Me.GroupBox3.Controls.Add(Me.cboSegmentsPR2)
        Me.GroupBox3.Controls.Add(Me.chkSegmentPR2)
        Me.GroupBox3.Location = New System.Drawing.Point(17, 23)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(399, 211)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select an Action:"
        '
        'rbExportPR2
        '
        Me.rbExportPR2.AutoSize = True
        Me.rbExportPR2.Location = New System.Drawing.Point(17, 45)
        Me.rbExportPR2.Name = "rbExportPR2"
        Me.rbExportPR2.Size = New System.Drawing.Size(118, 17)
        Me.rbExportPR2.TabIndex = 1
        Me.rbExportPR2.TabStop = True
        Me.rbExportPR2.Text = "Export to MailChimp"
        Me.rbExportPR2.UseVisualStyleBackColor = True
        '
        'rbCreateLookupPR2
        '
        Me.rbCreateLookupPR2.AutoSize = True
        Me.rbCreateLookupPR2.Checked = True
        Me.rbCreateLookupPR2.Location = New System.Drawing.Point(17, 22)
        Me.rbCreateLookupPR2.Name = "rbCreateLookupPR2"
        Me.rbCreateLookupPR2.Size = New System.Drawing.Size(104, 17)
        Me.rbCreateLookupPR2.TabIndex = 0
        Me.rbCreateLookupPR2.TabStop = True
        Me.rbCreateLookupPR2.Text = "Create a Lookup"
        Me.rbCreateLookupPR2.UseVisualStyleBackColor = True
        '
        'cboMailingGroupsPR2
        '
        Me.cboMailingGroupsPR2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingGroupsPR2.FormattingEnabled = True
        Me.cboMailingGroupsPR2.Location = New System.Drawing.Point(41, 95)
        Me.cboMailingGroupsPR2.Name = "cboMailingGroupsPR2"
        Me.cboMailingGroupsPR2.Size = New System.Drawing.Size(307, 21)
        Me.cboMailingGroupsPR2.TabIndex = 3
        '
        'chkMailingGroupPR2
        '
        Me.chkMailingGroupPR2.AutoSize = True
        Me.chkMailingGroupPR2.Location = New System.Drawing.Point(41, 72)
        Me.chkMailingGroupPR2.Name = "chkMailingGroupPR2"
        Me.chkMailingGroupPR2.Size = New System.Drawing.Size(162, 17)
        Me.chkMailingGroupPR2.TabIndex = 2
        Me.chkMailingGroupPR2.Text = "Add to this MailChimp Group:"
        Me.chkMailingGroupPR2.UseVisualStyleBackColor = True
        '
        'cboSegmentsPR2
        '
        Me.cboSegmentsPR2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSegmentsPR2.FormattingEnabled = True
        Me.cboSegmentsPR2.Location = New System.Drawing.Point(41, 155)
        Me.cboSegmentsPR2.Name = "cboSegmentsPR2"
        Me.cboSegmentsPR2.Size = New System.Drawing.Size(307, 21)
        Me.cboSegmentsPR2.TabIndex = 5
        '
        'chkSegmentPR2
        '
        Me.chkSegmentPR2.AutoSize = True
        Me.chkSegmentPR2.Location = New System.Drawing.Point(41, 132)
        Me.chkSegmentPR2.Name = "chkSegmentPR2"
        Me.chkSegmentPR2.Size = New System.Drawing.Size(205, 17)
        Me.chkSegmentPR2.TabIndex = 4
        Me.chkSegmentPR2.Text = "Add to this MailChimp Static Segment:"
        Me.chkSegmentPR2.UseVisualStyleBackColor = True
        '
        'PR3
        '
        Me.PR3.BackColor = System.Drawing.SystemColors.Control
        Me.PR3.Controls.Add(Me.btnActionPR3)
        Me.PR3.Controls.Add(Me.GroupBox4)
        Me.PR3.Location = New System.Drawing.Point(4, 22)
        Me.PR3.Name = "PR3"
        Me.PR3.Size = New System.Drawing.Size(440, 370)
        Me.PR3.TabIndex = 4
        Me.PR3.Text = "PR3"
        '
        'btnActionPR3
        '
        Me.btnActionPR3.Location = New System.Drawing.Point(309, 294)
        Me.btnActionPR3.Name = "btnActionPR3"
        Me.btnActionPR3.Size = New System.Drawing.Size(103, 23)
        Me.btnActionPR3.TabIndex = 5
        Me.btnActionPR3.Text = "Import"
        Me.btnActionPR3.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cboSegmentsPR3)
        Me.GroupBox4.Controls.Add(Me.rbCopyPR3)
        Me.GroupBox4.Controls.Add(Me.rbDeletePR3)
        Me.GroupBox4.Controls.Add(Me.rbUnsubscribePR3)
        Me.GroupBox4.Location = New System.Drawing.Point(17, 23)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(395, 142)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Select an Action:"
        '
        'cboSegmentsPR3
        '
        Me.cboSegmentsPR3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSegmentsPR3.FormattingEnabled = True
        Me.cboSegmentsPR3.Location = New System.Drawing.Point(32, 99)
        Me.cboSegmentsPR3.Name = "cboSegmentsPR3"
        Me.cboSegmentsPR3.Size = New System.Drawing.Size(307, 21)
        Me.cboSegmentsPR3.TabIndex = 4
        '
        'rbCopyPR3
        '
        Me.rbCopyPR3.AutoSize = True
        Me.rbCopyPR3.Location = New System.Drawing.Point(15, 76)
        Me.rbCopyPR3.Name = "rbCopyPR3"
        Me.rbCopyPR3.Size = New System.Drawing.Size(158, 17)
        Me.rbCopyPR3.TabIndex = 4
        Me.rbCopyPR3.Text = "Copy to this Static Segment:"
        Me.rbCopyPR3.UseVisualStyleBackColor = True
        '
        'rbDeletePR3
        '
        Me.rbDeletePR3.AutoSize = True
        Me.rbDeletePR3.Location = New System.Drawing.Point(15, 51)
        Me.rbDeletePR3.Name = "rbDeletePR3"
        Me.rbDeletePR3.Size = New System.Drawing.Size(130, 17)
        Me.rbDeletePR3.TabIndex = 2
        Me.rbDeletePR3.Text = "Delete from MailChimp"
        Me.rbDeletePR3.UseVisualStyleBackColor = True
        '
        'rbUnsubscribePR3
        '
        Me.rbUnsubscribePR3.AutoSize = True
        Me.rbUnsubscribePR3.Location = New System.Drawing.Point(15, 26)
        Me.rbUnsubscribePR3.Name = "rbUnsubscribePR3"
        Me.rbUnsubscribePR3.Size = New System.Drawing.Size(158, 17)
        Me.rbUnsubscribePR3.TabIndex = 1
        Me.rbUnsubscribePR3.Text = "Unsubscribe from MailChimp"
        Me.rbUnsubscribePR3.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripSplitButton1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 358)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(593, 22)
        Me.StatusStrip1.TabIndex = 51
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButton1.DropDownButtonWidth = 0
        Me.ToolStripSplitButton1.ForeColor = System.Drawing.Color.Red
        Me.ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(48, 20)
        Me.ToolStripSplitButton1.Text = "Cancel"
        Me.ToolStripSplitButton1.Visible = False
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(334, 383)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 53
        Me.btnNext.Text = "Next >"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(253, 383)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 52
        Me.btnPrevious.Text = "< Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'bwLoadItems
        '
        '
        'frmCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 417)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCompare"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Compare"
        Me.TabControl1.ResumeLayout(False)
        Me.P0.ResumeLayout(False)
        Me.P0.PerformLayout()
        Me.P1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.P2.ResumeLayout(False)
        Me.P2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.PR1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.PR2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PR3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents P1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboActGroups As System.Windows.Forms.ComboBox
    Friend WithEvents rbActGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rbCurrentLookup As System.Windows.Forms.RadioButton
    Friend WithEvents P2 As System.Windows.Forms.TabPage
    Friend WithEvents PR1 As System.Windows.Forms.TabPage
    Friend WithEvents PR2 As System.Windows.Forms.TabPage
    Friend WithEvents PR3 As System.Windows.Forms.TabPage
    Friend WithEvents P0 As System.Windows.Forms.TabPage
    Friend WithEvents rbMailingGroup As System.Windows.Forms.RadioButton
    Friend WithEvents cboMailingGroups As System.Windows.Forms.ComboBox
    Friend WithEvents rbStaticSegment As System.Windows.Forms.RadioButton
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents cboStaticSegments As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents cboLists As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents rbInMC As System.Windows.Forms.RadioButton
    Friend WithEvents rbInAct As System.Windows.Forms.RadioButton
    Friend WithEvents rbBoth As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreateLookupPR1 As System.Windows.Forms.RadioButton
    Friend WithEvents cboMailingGroupsPR2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboSegmentsPR2 As System.Windows.Forms.ComboBox
    Friend WithEvents chkSegmentPR2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMailingGroupPR2 As System.Windows.Forms.CheckBox
    Friend WithEvents rbExportPR2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreateLookupPR2 As System.Windows.Forms.RadioButton
    Friend WithEvents cboSegmentsPR3 As System.Windows.Forms.ComboBox
    Friend WithEvents rbCopyPR3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbDeletePR3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbUnsubscribePR3 As System.Windows.Forms.RadioButton
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents bwLoadItems As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnActionPR3 As System.Windows.Forms.Button
    Friend WithEvents btnActionPR2 As System.Windows.Forms.Button
    Friend WithEvents btnActionPR1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSavedSegment As System.Windows.Forms.RadioButton
    Friend WithEvents cboSavedSegments As System.Windows.Forms.ComboBox
    Friend WithEvents lbInMC As System.Windows.Forms.Label
    Friend WithEvents lbInAct As System.Windows.Forms.Label
    Friend WithEvents lbBoth As System.Windows.Forms.Label

End Class
