<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScheme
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScheme))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FromBackColor1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TextColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LinkColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FromBackColor2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackColorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TextColorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.LinkColorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.FromBorderColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AdjustColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MakeItDarkerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MakeItLighterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label18 = New System.Windows.Forms.Label
        Me.lbUneven = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lbEven = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnApply = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.btnFont = New System.Windows.Forms.Button
        Me.txtFontDescription = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cpBorderColorHtml = New ColorPicker
        Me.rbBorderNone = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtBorderColorHtml = New System.Windows.Forms.TextBox
        Me.cboBorderType = New System.Windows.Forms.ComboBox
        Me.rbBorderBoth = New System.Windows.Forms.RadioButton
        Me.rbBorderVertical = New System.Windows.Forms.RadioButton
        Me.rbBorderHorizontal = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cpLinkForeColor2Html = New ColorPicker
        Me.cpLinkForeColor1Html = New ColorPicker
        Me.cpHighlightBackHtml = New ColorPicker
        Me.cpBackColor2Html = New ColorPicker
        Me.cpBackColor1Html = New ColorPicker
        Me.cpHighlightForecolorHtml = New ColorPicker
        Me.cpForeColor2Html = New ColorPicker
        Me.cpForeColor1Html = New ColorPicker
        Me.txtLinkForeColor2Html = New System.Windows.Forms.TextBox
        Me.txtLinkForeColor1Html = New System.Windows.Forms.TextBox
        Me.chkSkipActivities = New System.Windows.Forms.CheckBox
        Me.txtHighlightForecolorHtml = New System.Windows.Forms.TextBox
        Me.txtHighlightBackHtml = New System.Windows.Forms.TextBox
        Me.txtForeColor2Html = New System.Windows.Forms.TextBox
        Me.txtForeColor1Html = New System.Windows.Forms.TextBox
        Me.txtBackColor2Html = New System.Windows.Forms.TextBox
        Me.txtBackColor1Html = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbColumns = New System.Windows.Forms.RadioButton
        Me.rbRows = New System.Windows.Forms.RadioButton
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyColorToolStripMenuItem, Me.AdjustColorToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(141, 48)
        '
        'CopyColorToolStripMenuItem
        '
        Me.CopyColorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromBackColor1ToolStripMenuItem, Me.FromBackColor2ToolStripMenuItem, Me.FromBorderColorToolStripMenuItem})
        Me.CopyColorToolStripMenuItem.Name = "CopyColorToolStripMenuItem"
        Me.CopyColorToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.CopyColorToolStripMenuItem.Text = "Copy Color"
        '
        'FromBackColor1ToolStripMenuItem
        '
        Me.FromBackColor1ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackColorToolStripMenuItem, Me.TextColorToolStripMenuItem, Me.LinkColorToolStripMenuItem})
        Me.FromBackColor1ToolStripMenuItem.Name = "FromBackColor1ToolStripMenuItem"
        Me.FromBackColor1ToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.FromBackColor1ToolStripMenuItem.Text = "From Even Row"
        '
        'BackColorToolStripMenuItem
        '
        Me.BackColorToolStripMenuItem.Name = "BackColorToolStripMenuItem"
        Me.BackColorToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.BackColorToolStripMenuItem.Text = "Back Color"
        '
        'TextColorToolStripMenuItem
        '
        Me.TextColorToolStripMenuItem.Name = "TextColorToolStripMenuItem"
        Me.TextColorToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.TextColorToolStripMenuItem.Text = "Text Color"
        '
        'LinkColorToolStripMenuItem
        '
        Me.LinkColorToolStripMenuItem.Name = "LinkColorToolStripMenuItem"
        Me.LinkColorToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.LinkColorToolStripMenuItem.Text = "Link Color"
        '
        'FromBackColor2ToolStripMenuItem
        '
        Me.FromBackColor2ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackColorToolStripMenuItem1, Me.TextColorToolStripMenuItem1, Me.LinkColorToolStripMenuItem1})
        Me.FromBackColor2ToolStripMenuItem.Name = "FromBackColor2ToolStripMenuItem"
        Me.FromBackColor2ToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.FromBackColor2ToolStripMenuItem.Text = "From Uneven Row"
        '
        'BackColorToolStripMenuItem1
        '
        Me.BackColorToolStripMenuItem1.Name = "BackColorToolStripMenuItem1"
        Me.BackColorToolStripMenuItem1.Size = New System.Drawing.Size(131, 22)
        Me.BackColorToolStripMenuItem1.Text = "Back Color"
        '
        'TextColorToolStripMenuItem1
        '
        Me.TextColorToolStripMenuItem1.Name = "TextColorToolStripMenuItem1"
        Me.TextColorToolStripMenuItem1.Size = New System.Drawing.Size(131, 22)
        Me.TextColorToolStripMenuItem1.Text = "Text Color"
        '
        'LinkColorToolStripMenuItem1
        '
        Me.LinkColorToolStripMenuItem1.Name = "LinkColorToolStripMenuItem1"
        Me.LinkColorToolStripMenuItem1.Size = New System.Drawing.Size(131, 22)
        Me.LinkColorToolStripMenuItem1.Text = "Link Color"
        '
        'FromBorderColorToolStripMenuItem
        '
        Me.FromBorderColorToolStripMenuItem.Name = "FromBorderColorToolStripMenuItem"
        Me.FromBorderColorToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.FromBorderColorToolStripMenuItem.Text = "From Border Color"
        '
        'AdjustColorToolStripMenuItem
        '
        Me.AdjustColorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MakeItDarkerToolStripMenuItem, Me.MakeItLighterToolStripMenuItem})
        Me.AdjustColorToolStripMenuItem.Name = "AdjustColorToolStripMenuItem"
        Me.AdjustColorToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.AdjustColorToolStripMenuItem.Text = "Adjust Color"
        '
        'MakeItDarkerToolStripMenuItem
        '
        Me.MakeItDarkerToolStripMenuItem.Name = "MakeItDarkerToolStripMenuItem"
        Me.MakeItDarkerToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.MakeItDarkerToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.MakeItDarkerToolStripMenuItem.Text = "Make it Darker"
        '
        'MakeItLighterToolStripMenuItem
        '
        Me.MakeItLighterToolStripMenuItem.Name = "MakeItLighterToolStripMenuItem"
        Me.MakeItLighterToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.MakeItLighterToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.MakeItLighterToolStripMenuItem.Text = "Make it Lighter"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(498, 17)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 18
        Me.btnOK.Text = "Save"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(498, 46)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Name: "
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(60, 18)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(418, 20)
        Me.txtName.TabIndex = 0
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Image = CType(resources.GetObject("Label18.Image"), System.Drawing.Image)
        Me.Label18.Location = New System.Drawing.Point(383, 26)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 25)
        Me.Label18.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.Label18, " You may type a HTML code directly or use the color selector button.")
        '
        'lbUneven
        '
        Me.lbUneven.AutoSize = True
        Me.lbUneven.Location = New System.Drawing.Point(21, 68)
        Me.lbUneven.Name = "lbUneven"
        Me.lbUneven.Size = New System.Drawing.Size(70, 13)
        Me.lbUneven.TabIndex = 58
        Me.lbUneven.Text = "Uneven Row"
        Me.ToolTip1.SetToolTip(Me.lbUneven, "Color 1:")
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.Location = New System.Drawing.Point(519, 38)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 25)
        Me.Label6.TabIndex = 55
        Me.ToolTip1.SetToolTip(Me.Label6, " You may type a HTML code directly or use the color selector button.")
        '
        'lbEven
        '
        Me.lbEven.AutoSize = True
        Me.lbEven.Location = New System.Drawing.Point(21, 39)
        Me.lbEven.Name = "lbEven"
        Me.lbEven.Size = New System.Drawing.Size(57, 13)
        Me.lbEven.TabIndex = 50
        Me.lbEven.Text = "Even Row"
        Me.ToolTip1.SetToolTip(Me.lbEven, "Color 1:")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(21, 97)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 13)
        Me.Label14.TabIndex = 65
        Me.Label14.Text = "Selected Row:"
        Me.ToolTip1.SetToolTip(Me.Label14, "Color 1:")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(124, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(92, 13)
        Me.Label15.TabIndex = 70
        Me.Label15.Text = "Background Color" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ToolTip1.SetToolTip(Me.Label15, "Color:")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(259, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(55, 13)
        Me.Label16.TabIndex = 71
        Me.Label16.Text = "Text Color" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ToolTip1.SetToolTip(Me.Label16, "Color:")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(395, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 13)
        Me.Label7.TabIndex = 77
        Me.Label7.Text = "Link Color" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ToolTip1.SetToolTip(Me.Label7, "Color:")
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(500, 91)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 20
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.LinkLabel2)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Location = New System.Drawing.Point(16, 464)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(557, 49)
        Me.GroupBox5.TabIndex = 10
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Row Height:"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(455, 23)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(68, 13)
        Me.LinkLabel2.TabIndex = 18
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Known Issue"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(208, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(33, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "pixels"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Minimum Row Height:"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(163, 21)
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(39, 20)
        Me.NumericUpDown1.TabIndex = 17
        Me.NumericUpDown1.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.btnFont)
        Me.GroupBox4.Controls.Add(Me.txtFontDescription)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(16, 393)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(557, 59)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Font:"
        '
        'btnFont
        '
        Me.btnFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFont.Location = New System.Drawing.Point(363, 21)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(33, 23)
        Me.btnFont.TabIndex = 16
        Me.btnFont.Text = "..."
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'txtFontDescription
        '
        Me.txtFontDescription.Location = New System.Drawing.Point(32, 23)
        Me.txtFontDescription.Name = "txtFontDescription"
        Me.txtFontDescription.ReadOnly = True
        Me.txtFontDescription.Size = New System.Drawing.Size(328, 20)
        Me.txtFontDescription.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.cpBorderColorHtml)
        Me.GroupBox3.Controls.Add(Me.rbBorderNone)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtBorderColorHtml)
        Me.GroupBox3.Controls.Add(Me.cboBorderType)
        Me.GroupBox3.Controls.Add(Me.rbBorderBoth)
        Me.GroupBox3.Controls.Add(Me.rbBorderVertical)
        Me.GroupBox3.Controls.Add(Me.rbBorderHorizontal)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(16, 283)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(557, 98)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Borders:"
        '
        'cpBorderColorHtml
        '
        Me.cpBorderColorHtml.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpBorderColorHtml.ColorName = "#000000"
        Me.cpBorderColorHtml.HTMLColor = "#000000"
        Me.cpBorderColorHtml.Location = New System.Drawing.Point(347, 26)
        Me.cpBorderColorHtml.Name = "cpBorderColorHtml"
        Me.cpBorderColorHtml.Size = New System.Drawing.Size(29, 22)
        Me.cpBorderColorHtml.TabIndex = 80
        '
        'rbBorderNone
        '
        Me.rbBorderNone.AutoSize = True
        Me.rbBorderNone.Checked = True
        Me.rbBorderNone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbBorderNone.Location = New System.Drawing.Point(317, 62)
        Me.rbBorderNone.Name = "rbBorderNone"
        Me.rbBorderNone.Size = New System.Drawing.Size(57, 18)
        Me.rbBorderNone.TabIndex = 48
        Me.rbBorderNone.TabStop = True
        Me.rbBorderNone.Text = "None"
        Me.rbBorderNone.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(223, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Color: "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Style:"
        '
        'txtBorderColorHtml
        '
        Me.txtBorderColorHtml.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtBorderColorHtml.Location = New System.Drawing.Point(260, 27)
        Me.txtBorderColorHtml.Name = "txtBorderColorHtml"
        Me.txtBorderColorHtml.Size = New System.Drawing.Size(81, 20)
        Me.txtBorderColorHtml.TabIndex = 12
        '
        'cboBorderType
        '
        Me.cboBorderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBorderType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboBorderType.FormattingEnabled = True
        Me.cboBorderType.Location = New System.Drawing.Point(60, 26)
        Me.cboBorderType.Name = "cboBorderType"
        Me.cboBorderType.Size = New System.Drawing.Size(145, 21)
        Me.cboBorderType.TabIndex = 11
        '
        'rbBorderBoth
        '
        Me.rbBorderBoth.AutoSize = True
        Me.rbBorderBoth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbBorderBoth.Location = New System.Drawing.Point(226, 62)
        Me.rbBorderBoth.Name = "rbBorderBoth"
        Me.rbBorderBoth.Size = New System.Drawing.Size(53, 18)
        Me.rbBorderBoth.TabIndex = 15
        Me.rbBorderBoth.Text = "Both"
        Me.rbBorderBoth.UseVisualStyleBackColor = True
        '
        'rbBorderVertical
        '
        Me.rbBorderVertical.AutoSize = True
        Me.rbBorderVertical.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbBorderVertical.Location = New System.Drawing.Point(128, 62)
        Me.rbBorderVertical.Name = "rbBorderVertical"
        Me.rbBorderVertical.Size = New System.Drawing.Size(66, 18)
        Me.rbBorderVertical.TabIndex = 14
        Me.rbBorderVertical.Text = "Vertical"
        Me.rbBorderVertical.UseVisualStyleBackColor = True
        '
        'rbBorderHorizontal
        '
        Me.rbBorderHorizontal.AutoSize = True
        Me.rbBorderHorizontal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbBorderHorizontal.Location = New System.Drawing.Point(32, 62)
        Me.rbBorderHorizontal.Name = "rbBorderHorizontal"
        Me.rbBorderHorizontal.Size = New System.Drawing.Size(78, 18)
        Me.rbBorderHorizontal.TabIndex = 13
        Me.rbBorderHorizontal.Text = "Horizontal"
        Me.rbBorderHorizontal.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.cpLinkForeColor2Html)
        Me.GroupBox2.Controls.Add(Me.cpLinkForeColor1Html)
        Me.GroupBox2.Controls.Add(Me.cpHighlightBackHtml)
        Me.GroupBox2.Controls.Add(Me.cpBackColor2Html)
        Me.GroupBox2.Controls.Add(Me.cpBackColor1Html)
        Me.GroupBox2.Controls.Add(Me.cpHighlightForecolorHtml)
        Me.GroupBox2.Controls.Add(Me.cpForeColor2Html)
        Me.GroupBox2.Controls.Add(Me.cpForeColor1Html)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtLinkForeColor2Html)
        Me.GroupBox2.Controls.Add(Me.txtLinkForeColor1Html)
        Me.GroupBox2.Controls.Add(Me.chkSkipActivities)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.txtHighlightForecolorHtml)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.txtHighlightBackHtml)
        Me.GroupBox2.Controls.Add(Me.txtForeColor2Html)
        Me.GroupBox2.Controls.Add(Me.lbUneven)
        Me.GroupBox2.Controls.Add(Me.txtForeColor1Html)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtBackColor2Html)
        Me.GroupBox2.Controls.Add(Me.lbEven)
        Me.GroupBox2.Controls.Add(Me.txtBackColor1Html)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(16, 126)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(557, 151)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Colors:"
        '
        'cpLinkForeColor2Html
        '
        Me.cpLinkForeColor2Html.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpLinkForeColor2Html.ColorName = "#000000"
        Me.cpLinkForeColor2Html.HTMLColor = "#000000"
        Me.cpLinkForeColor2Html.Location = New System.Drawing.Point(484, 66)
        Me.cpLinkForeColor2Html.Name = "cpLinkForeColor2Html"
        Me.cpLinkForeColor2Html.Size = New System.Drawing.Size(29, 22)
        Me.cpLinkForeColor2Html.TabIndex = 85
        '
        'cpLinkForeColor1Html
        '
        Me.cpLinkForeColor1Html.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpLinkForeColor1Html.ColorName = "#000000"
        Me.cpLinkForeColor1Html.HTMLColor = "#000000"
        Me.cpLinkForeColor1Html.Location = New System.Drawing.Point(483, 36)
        Me.cpLinkForeColor1Html.Name = "cpLinkForeColor1Html"
        Me.cpLinkForeColor1Html.Size = New System.Drawing.Size(29, 22)
        Me.cpLinkForeColor1Html.TabIndex = 84
        '
        'cpHighlightBackHtml
        '
        Me.cpHighlightBackHtml.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpHighlightBackHtml.ColorName = "#000000"
        Me.cpHighlightBackHtml.HTMLColor = "#000000"
        Me.cpHighlightBackHtml.Location = New System.Drawing.Point(211, 93)
        Me.cpHighlightBackHtml.Name = "cpHighlightBackHtml"
        Me.cpHighlightBackHtml.Size = New System.Drawing.Size(29, 22)
        Me.cpHighlightBackHtml.TabIndex = 83
        '
        'cpBackColor2Html
        '
        Me.cpBackColor2Html.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpBackColor2Html.ColorName = "#000000"
        Me.cpBackColor2Html.HTMLColor = "#000000"
        Me.cpBackColor2Html.Location = New System.Drawing.Point(211, 64)
        Me.cpBackColor2Html.Name = "cpBackColor2Html"
        Me.cpBackColor2Html.Size = New System.Drawing.Size(29, 22)
        Me.cpBackColor2Html.TabIndex = 82
        '
        'cpBackColor1Html
        '
        Me.cpBackColor1Html.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpBackColor1Html.ColorName = "#000000"
        Me.cpBackColor1Html.HTMLColor = "#000000"
        Me.cpBackColor1Html.Location = New System.Drawing.Point(211, 35)
        Me.cpBackColor1Html.Name = "cpBackColor1Html"
        Me.cpBackColor1Html.Size = New System.Drawing.Size(29, 22)
        Me.cpBackColor1Html.TabIndex = 81
        '
        'cpHighlightForecolorHtml
        '
        Me.cpHighlightForecolorHtml.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpHighlightForecolorHtml.ColorName = "#000000"
        Me.cpHighlightForecolorHtml.HTMLColor = "#000000"
        Me.cpHighlightForecolorHtml.Location = New System.Drawing.Point(347, 94)
        Me.cpHighlightForecolorHtml.Name = "cpHighlightForecolorHtml"
        Me.cpHighlightForecolorHtml.Size = New System.Drawing.Size(29, 22)
        Me.cpHighlightForecolorHtml.TabIndex = 80
        '
        'cpForeColor2Html
        '
        Me.cpForeColor2Html.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpForeColor2Html.ColorName = "#000000"
        Me.cpForeColor2Html.HTMLColor = "#000000"
        Me.cpForeColor2Html.Location = New System.Drawing.Point(347, 66)
        Me.cpForeColor2Html.Name = "cpForeColor2Html"
        Me.cpForeColor2Html.Size = New System.Drawing.Size(29, 22)
        Me.cpForeColor2Html.TabIndex = 79
        '
        'cpForeColor1Html
        '
        Me.cpForeColor1Html.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpForeColor1Html.ColorName = "#000000"
        Me.cpForeColor1Html.HTMLColor = "#000000"
        Me.cpForeColor1Html.Location = New System.Drawing.Point(347, 36)
        Me.cpForeColor1Html.Name = "cpForeColor1Html"
        Me.cpForeColor1Html.Size = New System.Drawing.Size(29, 22)
        Me.cpForeColor1Html.TabIndex = 78
        '
        'txtLinkForeColor2Html
        '
        Me.txtLinkForeColor2Html.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtLinkForeColor2Html.Location = New System.Drawing.Point(396, 67)
        Me.txtLinkForeColor2Html.Name = "txtLinkForeColor2Html"
        Me.txtLinkForeColor2Html.Size = New System.Drawing.Size(81, 20)
        Me.txtLinkForeColor2Html.TabIndex = 8
        '
        'txtLinkForeColor1Html
        '
        Me.txtLinkForeColor1Html.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtLinkForeColor1Html.Location = New System.Drawing.Point(396, 38)
        Me.txtLinkForeColor1Html.Name = "txtLinkForeColor1Html"
        Me.txtLinkForeColor1Html.Size = New System.Drawing.Size(81, 20)
        Me.txtLinkForeColor1Html.TabIndex = 5
        '
        'chkSkipActivities
        '
        Me.chkSkipActivities.AutoSize = True
        Me.chkSkipActivities.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSkipActivities.Location = New System.Drawing.Point(24, 126)
        Me.chkSkipActivities.Name = "chkSkipActivities"
        Me.chkSkipActivities.Size = New System.Drawing.Size(383, 18)
        Me.chkSkipActivities.TabIndex = 72
        Me.chkSkipActivities.Text = "Do Not Apply Text Color To Activities. I still want them color-coded by Act!."
        Me.chkSkipActivities.UseVisualStyleBackColor = True
        '
        'txtHighlightForecolorHtml
        '
        Me.txtHighlightForecolorHtml.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtHighlightForecolorHtml.Location = New System.Drawing.Point(260, 94)
        Me.txtHighlightForecolorHtml.Name = "txtHighlightForecolorHtml"
        Me.txtHighlightForecolorHtml.Size = New System.Drawing.Size(81, 20)
        Me.txtHighlightForecolorHtml.TabIndex = 10
        '
        'txtHighlightBackHtml
        '
        Me.txtHighlightBackHtml.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtHighlightBackHtml.Location = New System.Drawing.Point(124, 94)
        Me.txtHighlightBackHtml.Name = "txtHighlightBackHtml"
        Me.txtHighlightBackHtml.Size = New System.Drawing.Size(81, 20)
        Me.txtHighlightBackHtml.TabIndex = 9
        '
        'txtForeColor2Html
        '
        Me.txtForeColor2Html.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtForeColor2Html.Location = New System.Drawing.Point(260, 66)
        Me.txtForeColor2Html.Name = "txtForeColor2Html"
        Me.txtForeColor2Html.Size = New System.Drawing.Size(81, 20)
        Me.txtForeColor2Html.TabIndex = 7
        '
        'txtForeColor1Html
        '
        Me.txtForeColor1Html.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtForeColor1Html.Location = New System.Drawing.Point(260, 37)
        Me.txtForeColor1Html.Name = "txtForeColor1Html"
        Me.txtForeColor1Html.Size = New System.Drawing.Size(81, 20)
        Me.txtForeColor1Html.TabIndex = 4
        '
        'txtBackColor2Html
        '
        Me.txtBackColor2Html.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtBackColor2Html.Location = New System.Drawing.Point(124, 65)
        Me.txtBackColor2Html.Name = "txtBackColor2Html"
        Me.txtBackColor2Html.Size = New System.Drawing.Size(81, 20)
        Me.txtBackColor2Html.TabIndex = 6
        '
        'txtBackColor1Html
        '
        Me.txtBackColor1Html.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtBackColor1Html.Location = New System.Drawing.Point(124, 36)
        Me.txtBackColor1Html.Name = "txtBackColor1Html"
        Me.txtBackColor1Html.Size = New System.Drawing.Size(81, 20)
        Me.txtBackColor1Html.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rbColumns)
        Me.GroupBox1.Controls.Add(Me.rbRows)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 60)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(462, 54)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Coloring:"
        '
        'rbColumns
        '
        Me.rbColumns.AutoSize = True
        Me.rbColumns.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbColumns.Location = New System.Drawing.Point(119, 24)
        Me.rbColumns.Name = "rbColumns"
        Me.rbColumns.Size = New System.Drawing.Size(71, 18)
        Me.rbColumns.TabIndex = 2
        Me.rbColumns.Text = "Columns"
        Me.rbColumns.UseVisualStyleBackColor = True
        '
        'rbRows
        '
        Me.rbRows.AutoSize = True
        Me.rbRows.Checked = True
        Me.rbRows.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbRows.Location = New System.Drawing.Point(28, 24)
        Me.rbRows.Name = "rbRows"
        Me.rbRows.Size = New System.Drawing.Size(58, 18)
        Me.rbRows.TabIndex = 1
        Me.rbRows.TabStop = True
        Me.rbRows.Text = "Rows"
        Me.rbRows.UseVisualStyleBackColor = True
        '
        'frmScheme
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(587, 526)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScheme"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmScheme"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromBackColor1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromBackColor2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromBorderColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdjustColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeItDarkerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeItLighterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents txtFontDescription As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Private WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBorderColorHtml As System.Windows.Forms.TextBox
    Friend WithEvents cboBorderType As System.Windows.Forms.ComboBox
    Friend WithEvents rbBorderBoth As System.Windows.Forms.RadioButton
    Friend WithEvents rbBorderVertical As System.Windows.Forms.RadioButton
    Friend WithEvents rbBorderHorizontal As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtForeColor2Html As System.Windows.Forms.TextBox
    Friend WithEvents lbUneven As System.Windows.Forms.Label
    Friend WithEvents txtForeColor1Html As System.Windows.Forms.TextBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtBackColor2Html As System.Windows.Forms.TextBox
    Friend WithEvents lbEven As System.Windows.Forms.Label
    Friend WithEvents txtBackColor1Html As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbColumns As System.Windows.Forms.RadioButton
    Friend WithEvents rbRows As System.Windows.Forms.RadioButton
    Friend WithEvents txtHighlightForecolorHtml As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtHighlightBackHtml As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkSkipActivities As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtLinkForeColor2Html As System.Windows.Forms.TextBox
    Friend WithEvents txtLinkForeColor1Html As System.Windows.Forms.TextBox
    Friend WithEvents BackColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinkColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackColorToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextColorToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinkColorToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents rbBorderNone As System.Windows.Forms.RadioButton
    Friend WithEvents cpBorderColorHtml As ColorPicker
    Friend WithEvents cpLinkForeColor2Html As ColorPicker
    Friend WithEvents cpLinkForeColor1Html As ColorPicker
    Friend WithEvents cpHighlightBackHtml As ColorPicker
    Friend WithEvents cpBackColor2Html As ColorPicker
    Friend WithEvents cpBackColor1Html As ColorPicker
    Friend WithEvents cpHighlightForecolorHtml As ColorPicker
    Friend WithEvents cpForeColor2Html As ColorPicker
    Friend WithEvents cpForeColor1Html As ColorPicker
End Class
