<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefaults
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cbo3 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cbo7 = New System.Windows.Forms.ComboBox
        Me.cbo6 = New System.Windows.Forms.ComboBox
        Me.cbo5 = New System.Windows.Forms.ComboBox
        Me.cbo4 = New System.Windows.Forms.ComboBox
        Me.cbo2 = New System.Windows.Forms.ComboBox
        Me.cbo1 = New System.Windows.Forms.ComboBox
        Me.cbo0 = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cboC5 = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cboC3 = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cboC4 = New System.Windows.Forms.ComboBox
        Me.cboC2 = New System.Windows.Forms.ComboBox
        Me.cboC1 = New System.Windows.Forms.ComboBox
        Me.cboC0 = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.cboG5 = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.cboG3 = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.cboG4 = New System.Windows.Forms.ComboBox
        Me.cboG2 = New System.Windows.Forms.ComboBox
        Me.cboG1 = New System.Windows.Forms.ComboBox
        Me.cboG0 = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.cboO4 = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.cboO1 = New System.Windows.Forms.ComboBox
        Me.cboO6 = New System.Windows.Forms.ComboBox
        Me.cboO5 = New System.Windows.Forms.ComboBox
        Me.cboO3 = New System.Windows.Forms.ComboBox
        Me.cboO2 = New System.Windows.Forms.ComboBox
        Me.cboO0 = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.cboL3 = New System.Windows.Forms.ComboBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.cboL6 = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboL4 = New System.Windows.Forms.ComboBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.cboL5 = New System.Windows.Forms.ComboBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.cboL2 = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.cboL0 = New System.Windows.Forms.ComboBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.cboL1 = New System.Windows.Forms.ComboBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(22, 23)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(426, 278)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.cbo3)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.cbo7)
        Me.TabPage1.Controls.Add(Me.cbo6)
        Me.TabPage1.Controls.Add(Me.cbo5)
        Me.TabPage1.Controls.Add(Me.cbo4)
        Me.TabPage1.Controls.Add(Me.cbo2)
        Me.TabPage1.Controls.Add(Me.cbo1)
        Me.TabPage1.Controls.Add(Me.cbo0)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(418, 252)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Contact Tabs"
        '
        'cbo3
        '
        Me.cbo3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo3.FormattingEnabled = True
        Me.cbo3.Location = New System.Drawing.Point(148, 103)
        Me.cbo3.Name = "cbo3"
        Me.cbo3.Size = New System.Drawing.Size(226, 21)
        Me.cbo3.TabIndex = 24
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(24, 106)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 13)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "History Tab:"
        '
        'cbo7
        '
        Me.cbo7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo7.FormattingEnabled = True
        Me.cbo7.Location = New System.Drawing.Point(148, 214)
        Me.cbo7.Name = "cbo7"
        Me.cbo7.Size = New System.Drawing.Size(226, 21)
        Me.cbo7.TabIndex = 21
        '
        'cbo6
        '
        Me.cbo6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo6.FormattingEnabled = True
        Me.cbo6.Location = New System.Drawing.Point(148, 186)
        Me.cbo6.Name = "cbo6"
        Me.cbo6.Size = New System.Drawing.Size(226, 21)
        Me.cbo6.TabIndex = 20
        '
        'cbo5
        '
        Me.cbo5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo5.FormattingEnabled = True
        Me.cbo5.Location = New System.Drawing.Point(148, 158)
        Me.cbo5.Name = "cbo5"
        Me.cbo5.Size = New System.Drawing.Size(226, 21)
        Me.cbo5.TabIndex = 19
        '
        'cbo4
        '
        Me.cbo4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo4.FormattingEnabled = True
        Me.cbo4.Location = New System.Drawing.Point(148, 130)
        Me.cbo4.Name = "cbo4"
        Me.cbo4.Size = New System.Drawing.Size(226, 21)
        Me.cbo4.TabIndex = 18
        '
        'cbo2
        '
        Me.cbo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo2.FormattingEnabled = True
        Me.cbo2.Location = New System.Drawing.Point(148, 77)
        Me.cbo2.Name = "cbo2"
        Me.cbo2.Size = New System.Drawing.Size(226, 21)
        Me.cbo2.TabIndex = 17
        '
        'cbo1
        '
        Me.cbo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo1.FormattingEnabled = True
        Me.cbo1.Location = New System.Drawing.Point(148, 49)
        Me.cbo1.Name = "cbo1"
        Me.cbo1.Size = New System.Drawing.Size(226, 21)
        Me.cbo1.TabIndex = 16
        '
        'cbo0
        '
        Me.cbo0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo0.FormattingEnabled = True
        Me.cbo0.Location = New System.Drawing.Point(148, 21)
        Me.cbo0.Name = "cbo0"
        Me.cbo0.Size = New System.Drawing.Size(226, 21)
        Me.cbo0.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(24, 189)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(92, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Relationships Tab"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(24, 217)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Sec. Contacts Tab"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(24, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Notes Tab:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 161)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Opportunities Tab"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Groups/Comp. Tab:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Documents Tab:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Activity Tab:"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.cboC5)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.cboC3)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.cboC4)
        Me.TabPage2.Controls.Add(Me.cboC2)
        Me.TabPage2.Controls.Add(Me.cboC1)
        Me.TabPage2.Controls.Add(Me.cboC0)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(418, 252)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Company Tabs"
        '
        'cboC5
        '
        Me.cboC5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboC5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboC5.FormattingEnabled = True
        Me.cboC5.Location = New System.Drawing.Point(148, 157)
        Me.cboC5.Name = "cboC5"
        Me.cboC5.Size = New System.Drawing.Size(226, 21)
        Me.cboC5.TabIndex = 36
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(24, 160)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(94, 13)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "Opportunities Tab:"
        '
        'cboC3
        '
        Me.cboC3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboC3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboC3.FormattingEnabled = True
        Me.cboC3.Location = New System.Drawing.Point(148, 103)
        Me.cboC3.Name = "cboC3"
        Me.cboC3.Size = New System.Drawing.Size(226, 21)
        Me.cboC3.TabIndex = 34
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(24, 106)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 13)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "History Tab:"
        '
        'cboC4
        '
        Me.cboC4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboC4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboC4.FormattingEnabled = True
        Me.cboC4.Location = New System.Drawing.Point(148, 130)
        Me.cboC4.Name = "cboC4"
        Me.cboC4.Size = New System.Drawing.Size(226, 21)
        Me.cboC4.TabIndex = 32
        '
        'cboC2
        '
        Me.cboC2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboC2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboC2.FormattingEnabled = True
        Me.cboC2.Location = New System.Drawing.Point(148, 77)
        Me.cboC2.Name = "cboC2"
        Me.cboC2.Size = New System.Drawing.Size(226, 21)
        Me.cboC2.TabIndex = 31
        '
        'cboC1
        '
        Me.cboC1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboC1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboC1.FormattingEnabled = True
        Me.cboC1.Location = New System.Drawing.Point(148, 49)
        Me.cboC1.Name = "cboC1"
        Me.cboC1.Size = New System.Drawing.Size(226, 21)
        Me.cboC1.TabIndex = 30
        '
        'cboC0
        '
        Me.cboC0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboC0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboC0.FormattingEnabled = True
        Me.cboC0.Location = New System.Drawing.Point(148, 21)
        Me.cboC0.Name = "cboC0"
        Me.cboC0.Size = New System.Drawing.Size(226, 21)
        Me.cboC0.TabIndex = 29
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(24, 133)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 13)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "Notes Tab:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(24, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 13)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Contacts Tab:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(24, 80)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(86, 13)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "Documents Tab:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(24, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(66, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Activity Tab:"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.cboG5)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.cboG3)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.cboG4)
        Me.TabPage3.Controls.Add(Me.cboG2)
        Me.TabPage3.Controls.Add(Me.cboG1)
        Me.TabPage3.Controls.Add(Me.cboG0)
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.Label21)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(418, 252)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Group Tabs"
        '
        'cboG5
        '
        Me.cboG5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboG5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboG5.FormattingEnabled = True
        Me.cboG5.Location = New System.Drawing.Point(148, 157)
        Me.cboG5.Name = "cboG5"
        Me.cboG5.Size = New System.Drawing.Size(226, 21)
        Me.cboG5.TabIndex = 48
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(24, 160)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(94, 13)
        Me.Label15.TabIndex = 47
        Me.Label15.Text = "Opportunities Tab:"
        '
        'cboG3
        '
        Me.cboG3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboG3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboG3.FormattingEnabled = True
        Me.cboG3.Location = New System.Drawing.Point(148, 103)
        Me.cboG3.Name = "cboG3"
        Me.cboG3.Size = New System.Drawing.Size(226, 21)
        Me.cboG3.TabIndex = 46
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(24, 106)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 13)
        Me.Label16.TabIndex = 45
        Me.Label16.Text = "History Tab:"
        '
        'cboG4
        '
        Me.cboG4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboG4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboG4.FormattingEnabled = True
        Me.cboG4.Location = New System.Drawing.Point(148, 130)
        Me.cboG4.Name = "cboG4"
        Me.cboG4.Size = New System.Drawing.Size(226, 21)
        Me.cboG4.TabIndex = 44
        '
        'cboG2
        '
        Me.cboG2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboG2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboG2.FormattingEnabled = True
        Me.cboG2.Location = New System.Drawing.Point(148, 77)
        Me.cboG2.Name = "cboG2"
        Me.cboG2.Size = New System.Drawing.Size(226, 21)
        Me.cboG2.TabIndex = 43
        '
        'cboG1
        '
        Me.cboG1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboG1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboG1.FormattingEnabled = True
        Me.cboG1.Location = New System.Drawing.Point(148, 49)
        Me.cboG1.Name = "cboG1"
        Me.cboG1.Size = New System.Drawing.Size(226, 21)
        Me.cboG1.TabIndex = 42
        '
        'cboG0
        '
        Me.cboG0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboG0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboG0.FormattingEnabled = True
        Me.cboG0.Location = New System.Drawing.Point(148, 21)
        Me.cboG0.Name = "cboG0"
        Me.cboG0.Size = New System.Drawing.Size(226, 21)
        Me.cboG0.TabIndex = 41
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(24, 133)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 13)
        Me.Label18.TabIndex = 40
        Me.Label18.Text = "Notes Tab:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(24, 52)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(74, 13)
        Me.Label19.TabIndex = 39
        Me.Label19.Text = "Contacts Tab:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(24, 80)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(86, 13)
        Me.Label20.TabIndex = 38
        Me.Label20.Text = "Documents Tab:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(24, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(66, 13)
        Me.Label21.TabIndex = 37
        Me.Label21.Text = "Activity Tab:"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.cboO4)
        Me.TabPage4.Controls.Add(Me.Label22)
        Me.TabPage4.Controls.Add(Me.cboO1)
        Me.TabPage4.Controls.Add(Me.cboO6)
        Me.TabPage4.Controls.Add(Me.cboO5)
        Me.TabPage4.Controls.Add(Me.cboO3)
        Me.TabPage4.Controls.Add(Me.cboO2)
        Me.TabPage4.Controls.Add(Me.cboO0)
        Me.TabPage4.Controls.Add(Me.Label23)
        Me.TabPage4.Controls.Add(Me.Label26)
        Me.TabPage4.Controls.Add(Me.Label27)
        Me.TabPage4.Controls.Add(Me.Label28)
        Me.TabPage4.Controls.Add(Me.Label29)
        Me.TabPage4.Controls.Add(Me.Label30)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(418, 252)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Opportunity Tabs"
        '
        'cboO4
        '
        Me.cboO4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboO4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboO4.FormattingEnabled = True
        Me.cboO4.Location = New System.Drawing.Point(148, 129)
        Me.cboO4.Name = "cboO4"
        Me.cboO4.Size = New System.Drawing.Size(226, 21)
        Me.cboO4.TabIndex = 42
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(24, 132)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(64, 13)
        Me.Label22.TabIndex = 41
        Me.Label22.Text = "History Tab:"
        '
        'cboO1
        '
        Me.cboO1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboO1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboO1.FormattingEnabled = True
        Me.cboO1.Location = New System.Drawing.Point(148, 49)
        Me.cboO1.Name = "cboO1"
        Me.cboO1.Size = New System.Drawing.Size(226, 21)
        Me.cboO1.TabIndex = 40
        '
        'cboO6
        '
        Me.cboO6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboO6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboO6.FormattingEnabled = True
        Me.cboO6.Location = New System.Drawing.Point(148, 184)
        Me.cboO6.Name = "cboO6"
        Me.cboO6.Size = New System.Drawing.Size(226, 21)
        Me.cboO6.TabIndex = 37
        '
        'cboO5
        '
        Me.cboO5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboO5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboO5.FormattingEnabled = True
        Me.cboO5.Location = New System.Drawing.Point(148, 156)
        Me.cboO5.Name = "cboO5"
        Me.cboO5.Size = New System.Drawing.Size(226, 21)
        Me.cboO5.TabIndex = 36
        '
        'cboO3
        '
        Me.cboO3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboO3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboO3.FormattingEnabled = True
        Me.cboO3.Location = New System.Drawing.Point(148, 103)
        Me.cboO3.Name = "cboO3"
        Me.cboO3.Size = New System.Drawing.Size(226, 21)
        Me.cboO3.TabIndex = 35
        '
        'cboO2
        '
        Me.cboO2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboO2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboO2.FormattingEnabled = True
        Me.cboO2.Location = New System.Drawing.Point(148, 77)
        Me.cboO2.Name = "cboO2"
        Me.cboO2.Size = New System.Drawing.Size(226, 21)
        Me.cboO2.TabIndex = 34
        '
        'cboO0
        '
        Me.cboO0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboO0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboO0.FormattingEnabled = True
        Me.cboO0.Location = New System.Drawing.Point(148, 21)
        Me.cboO0.Name = "cboO0"
        Me.cboO0.Size = New System.Drawing.Size(226, 21)
        Me.cboO0.TabIndex = 33
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(24, 52)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(74, 13)
        Me.Label23.TabIndex = 32
        Me.Label23.Text = "Contacts Tab:"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(24, 159)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(60, 13)
        Me.Label26.TabIndex = 29
        Me.Label26.Text = "Notes Tab:"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(24, 187)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(104, 13)
        Me.Label27.TabIndex = 28
        Me.Label27.Text = "Products/Serv. Tab:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(24, 106)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(101, 13)
        Me.Label28.TabIndex = 27
        Me.Label28.Text = "Groups/Comp. Tab:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(24, 80)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(86, 13)
        Me.Label29.TabIndex = 26
        Me.Label29.Text = "Documents Tab:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(24, 24)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(66, 13)
        Me.Label30.TabIndex = 25
        Me.Label30.Text = "Activity Tab:"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.cboL3)
        Me.TabPage5.Controls.Add(Me.Label35)
        Me.TabPage5.Controls.Add(Me.cboL6)
        Me.TabPage5.Controls.Add(Me.Label8)
        Me.TabPage5.Controls.Add(Me.cboL4)
        Me.TabPage5.Controls.Add(Me.Label33)
        Me.TabPage5.Controls.Add(Me.cboL5)
        Me.TabPage5.Controls.Add(Me.Label34)
        Me.TabPage5.Controls.Add(Me.cboL2)
        Me.TabPage5.Controls.Add(Me.Label25)
        Me.TabPage5.Controls.Add(Me.cboL0)
        Me.TabPage5.Controls.Add(Me.Label31)
        Me.TabPage5.Controls.Add(Me.cboL1)
        Me.TabPage5.Controls.Add(Me.Label32)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(418, 252)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "List Views"
        '
        'cboL3
        '
        Me.cboL3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboL3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboL3.FormattingEnabled = True
        Me.cboL3.Location = New System.Drawing.Point(148, 102)
        Me.cboL3.Name = "cboL3"
        Me.cboL3.Size = New System.Drawing.Size(226, 21)
        Me.cboL3.TabIndex = 62
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(24, 105)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(83, 13)
        Me.Label35.TabIndex = 61
        Me.Label35.Text = "Opportunity List:"
        '
        'cboL6
        '
        Me.cboL6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboL6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboL6.FormattingEnabled = True
        Me.cboL6.Location = New System.Drawing.Point(148, 183)
        Me.cboL6.Name = "cboL6"
        Me.cboL6.Size = New System.Drawing.Size(226, 21)
        Me.cboL6.TabIndex = 60
        Me.cboL6.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(24, 186)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 59
        Me.Label8.Text = "Reports:"
        Me.Label8.Visible = False
        '
        'cboL4
        '
        Me.cboL4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboL4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboL4.FormattingEnabled = True
        Me.cboL4.Location = New System.Drawing.Point(148, 129)
        Me.cboL4.Name = "cboL4"
        Me.cboL4.Size = New System.Drawing.Size(226, 21)
        Me.cboL4.TabIndex = 58
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(24, 132)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(53, 13)
        Me.Label33.TabIndex = 57
        Me.Label33.Text = "Task List:"
        '
        'cboL5
        '
        Me.cboL5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboL5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboL5.FormattingEnabled = True
        Me.cboL5.Location = New System.Drawing.Point(148, 156)
        Me.cboL5.Name = "cboL5"
        Me.cboL5.Size = New System.Drawing.Size(226, 21)
        Me.cboL5.TabIndex = 56
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(24, 159)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(58, 13)
        Me.Label34.TabIndex = 55
        Me.Label34.Text = "History List"
        '
        'cboL2
        '
        Me.cboL2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboL2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboL2.FormattingEnabled = True
        Me.cboL2.Location = New System.Drawing.Point(148, 75)
        Me.cboL2.Name = "cboL2"
        Me.cboL2.Size = New System.Drawing.Size(226, 21)
        Me.cboL2.TabIndex = 54
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(24, 78)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(58, 13)
        Me.Label25.TabIndex = 53
        Me.Label25.Text = "Group List:"
        '
        'cboL0
        '
        Me.cboL0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboL0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboL0.FormattingEnabled = True
        Me.cboL0.Location = New System.Drawing.Point(148, 21)
        Me.cboL0.Name = "cboL0"
        Me.cboL0.Size = New System.Drawing.Size(226, 21)
        Me.cboL0.TabIndex = 52
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(24, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(66, 13)
        Me.Label31.TabIndex = 51
        Me.Label31.Text = "Contact List:"
        '
        'cboL1
        '
        Me.cboL1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboL1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboL1.FormattingEnabled = True
        Me.cboL1.Location = New System.Drawing.Point(148, 48)
        Me.cboL1.Name = "cboL1"
        Me.cboL1.Size = New System.Drawing.Size(226, 21)
        Me.cboL1.TabIndex = 50
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(24, 51)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(73, 13)
        Me.Label32.TabIndex = 49
        Me.Label32.Text = "Company List:"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(460, 23)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(460, 52)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmDefaults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(547, 314)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefaults"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Defaults"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents cbo3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cbo7 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo6 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo5 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo4 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo0 As System.Windows.Forms.ComboBox
    Friend WithEvents cboC3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboC4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboC2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboC1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboC0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboG3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cboG4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboG2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboG1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboG0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboO4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboO1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboO6 As System.Windows.Forms.ComboBox
    Friend WithEvents cboO5 As System.Windows.Forms.ComboBox
    Friend WithEvents cboO3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboO2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboO0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cboL3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cboL6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboL4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents cboL5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents cboL2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cboL0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents cboL1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboC5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboG5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class
