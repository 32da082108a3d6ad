Partial Class frmEditStyle
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditStyle))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label25 = New System.Windows.Forms.Label
        Me.chkFormBorder = New System.Windows.Forms.CheckBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.btnCustomStyleSheet = New System.Windows.Forms.Button
        Me.udFormBorderThickness = New System.Windows.Forms.NumericUpDown
        Me.chkDoNotCenter = New System.Windows.Forms.CheckBox
        Me.cboFormBorderType = New System.Windows.Forms.ComboBox
        Me.chkHideLogo = New System.Windows.Forms.CheckBox
        Me.chkUseCustomStyleSheet = New System.Windows.Forms.CheckBox
        Me.chkWidth = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.udWidth = New System.Windows.Forms.NumericUpDown
        Me.udDropShadowLength = New System.Windows.Forms.NumericUpDown
        Me.chkDropShadow = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.txtTextboxBackgroundColor = New System.Windows.Forms.TextBox
        Me.cpFormBackgroundColor2 = New Fenmelix.ColorPicker
        Me.cpFormBackgroundColor1 = New Fenmelix.ColorPicker
        Me.txtButtonBackgroundColor = New System.Windows.Forms.TextBox
        Me.cpTextboxBackgroundColor = New Fenmelix.ColorPicker
        Me.chkButtonBackgroundColor = New System.Windows.Forms.CheckBox
        Me.cpPageBackgroundColor1 = New Fenmelix.ColorPicker
        Me.cpPageBackgroundColor2 = New Fenmelix.ColorPicker
        Me.cpGroupBackgroundColor = New Fenmelix.ColorPicker
        Me.cpButtonBackgroundColor = New Fenmelix.ColorPicker
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.btnSwitchColors2 = New System.Windows.Forms.Button
        Me.txtFormBackgroundColor2 = New System.Windows.Forms.TextBox
        Me.txtGroupBackgroundColor = New System.Windows.Forms.TextBox
        Me.chkFormBackgroundColor = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.btnSwitchColors1 = New System.Windows.Forms.Button
        Me.chkTextboxBackgroundColor = New System.Windows.Forms.CheckBox
        Me.chkGroupBackgroundColor = New System.Windows.Forms.CheckBox
        Me.chkPageBackgroundColor = New System.Windows.Forms.CheckBox
        Me.txtPageBackgroundColor2 = New System.Windows.Forms.TextBox
        Me.txtPageBackgroundColor1 = New System.Windows.Forms.TextBox
        Me.txtFormBackgroundColor1 = New System.Windows.Forms.TextBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtButtonTextColor = New System.Windows.Forms.TextBox
        Me.chkButtonTextColor = New System.Windows.Forms.CheckBox
        Me.chkTextInGroupColor = New System.Windows.Forms.CheckBox
        Me.txtTextInGroupColor = New System.Windows.Forms.TextBox
        Me.txtTextColor = New System.Windows.Forms.TextBox
        Me.chkTextboxTextColor = New System.Windows.Forms.CheckBox
        Me.chkTextColor = New System.Windows.Forms.CheckBox
        Me.txtTextboxTextColor = New System.Windows.Forms.TextBox
        Me.cpButtonTextColor = New Fenmelix.ColorPicker
        Me.cpTextboxTextColor = New Fenmelix.ColorPicker
        Me.cpTextColor = New Fenmelix.ColorPicker
        Me.cpTextInGroupColor = New Fenmelix.ColorPicker
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtTextboxBorderColor = New System.Windows.Forms.TextBox
        Me.txtGroupBorderColor = New System.Windows.Forms.TextBox
        Me.chkGroupBorderColor = New System.Windows.Forms.CheckBox
        Me.chkTextboxBorderColor = New System.Windows.Forms.CheckBox
        Me.chkFormBorderColor = New System.Windows.Forms.CheckBox
        Me.txtFormBorderColor = New System.Windows.Forms.TextBox
        Me.cpTextboxBorderColor = New Fenmelix.ColorPicker
        Me.cpFormBorderColor = New Fenmelix.ColorPicker
        Me.cpGroupBorderColor = New Fenmelix.ColorPicker
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtTextboxErrorHighlightColor = New System.Windows.Forms.TextBox
        Me.chkTextboxErrorHighlightColor = New System.Windows.Forms.CheckBox
        Me.txtTextboxErrorHighlightForeColor = New System.Windows.Forms.TextBox
        Me.chkTextboxErrorHighlightForeColor = New System.Windows.Forms.CheckBox
        Me.cpTextboxErrorHighlightForeColor = New Fenmelix.ColorPicker
        Me.cpTextboxErrorHighlightColor = New Fenmelix.ColorPicker
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label26 = New System.Windows.Forms.Label
        Me.chkIntroTextFontSize = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.udIntroTextFontSize = New System.Windows.Forms.NumericUpDown
        Me.label13 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkFontFamily = New System.Windows.Forms.CheckBox
        Me.chkGroupTitleFontSize = New System.Windows.Forms.CheckBox
        Me.chkTitleFontSize = New System.Windows.Forms.CheckBox
        Me.btnQuickAddGoogleFont = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.udTitleFontSize = New System.Windows.Forms.NumericUpDown
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtFontFamily = New System.Windows.Forms.TextBox
        Me.udGroupTitleFontSize = New System.Windows.Forms.NumericUpDown
        Me.txtGoogleFontParameters = New System.Windows.Forms.TextBox
        Me.chkFieldFontSize = New System.Windows.Forms.CheckBox
        Me.udLabelFontSize = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkLabelFontSize = New System.Windows.Forms.CheckBox
        Me.udFieldFontSize = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.udGroupRoundCornerRadius = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.chkGroupRoundCornerRadius = New System.Windows.Forms.CheckBox
        Me.udFormRoundCornerRadius = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkFormRoundCornerRadius = New System.Windows.Forms.CheckBox
        Me.udFieldRoundCornerRadius = New System.Windows.Forms.NumericUpDown
        Me.Label27 = New System.Windows.Forms.Label
        Me.chkFieldRoundCornerRadius = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnRevert = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.btnGallery = New System.Windows.Forms.Button
        Me.lnkForm = New System.Windows.Forms.LinkLabel
        Me.Label8 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.udFormBorderThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udDropShadowLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.udIntroTextFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udTitleFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udGroupTitleFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udLabelFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udFieldFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.udGroupRoundCornerRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udFormRoundCornerRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udFieldRoundCornerRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(525, 335)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.chkFormBorder)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.btnCustomStyleSheet)
        Me.TabPage1.Controls.Add(Me.udFormBorderThickness)
        Me.TabPage1.Controls.Add(Me.chkDoNotCenter)
        Me.TabPage1.Controls.Add(Me.cboFormBorderType)
        Me.TabPage1.Controls.Add(Me.chkHideLogo)
        Me.TabPage1.Controls.Add(Me.chkUseCustomStyleSheet)
        Me.TabPage1.Controls.Add(Me.chkWidth)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.udWidth)
        Me.TabPage1.Controls.Add(Me.udDropShadowLength)
        Me.TabPage1.Controls.Add(Me.chkDropShadow)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(517, 309)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Image = CType(resources.GetObject("Label25.Image"), System.Drawing.Image)
        Me.Label25.Location = New System.Drawing.Point(287, 21)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(19, 25)
        Me.Label25.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.Label25, "If you are planning on embedding the form in a Web page," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "you should probably se" & _
                "t the width to 12/12th so that the form" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "be of the same width as th" & _
                "e frame it is embedded in.")
        '
        'chkFormBorder
        '
        Me.chkFormBorder.AutoSize = True
        Me.chkFormBorder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFormBorder.Location = New System.Drawing.Point(24, 57)
        Me.chkFormBorder.Name = "chkFormBorder"
        Me.chkFormBorder.Size = New System.Drawing.Size(89, 18)
        Me.chkFormBorder.TabIndex = 39
        Me.chkFormBorder.Text = "Form Border"
        Me.chkFormBorder.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(180, 58)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(33, 13)
        Me.Label29.TabIndex = 38
        Me.Label29.Text = "pixels"
        '
        'btnCustomStyleSheet
        '
        Me.btnCustomStyleSheet.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCustomStyleSheet.Location = New System.Drawing.Point(128, 191)
        Me.btnCustomStyleSheet.Name = "btnCustomStyleSheet"
        Me.btnCustomStyleSheet.Size = New System.Drawing.Size(100, 23)
        Me.btnCustomStyleSheet.TabIndex = 13
        Me.btnCustomStyleSheet.Text = "Style Sheet..."
        Me.btnCustomStyleSheet.UseVisualStyleBackColor = True
        '
        'udFormBorderThickness
        '
        Me.udFormBorderThickness.Location = New System.Drawing.Point(128, 56)
        Me.udFormBorderThickness.Name = "udFormBorderThickness"
        Me.udFormBorderThickness.Size = New System.Drawing.Size(46, 20)
        Me.udFormBorderThickness.TabIndex = 37
        '
        'chkDoNotCenter
        '
        Me.chkDoNotCenter.AutoSize = True
        Me.chkDoNotCenter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDoNotCenter.Location = New System.Drawing.Point(24, 127)
        Me.chkDoNotCenter.Name = "chkDoNotCenter"
        Me.chkDoNotCenter.Size = New System.Drawing.Size(138, 18)
        Me.chkDoNotCenter.TabIndex = 1
        Me.chkDoNotCenter.Text = "Do not center the form"
        Me.chkDoNotCenter.UseVisualStyleBackColor = True
        '
        'cboFormBorderType
        '
        Me.cboFormBorderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormBorderType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboFormBorderType.FormattingEnabled = True
        Me.cboFormBorderType.Items.AddRange(New Object() {"Solid (Default)", "Dashed", "Dotted", "Double", "Groove", "Inset", "Outset", "Ridge"})
        Me.cboFormBorderType.Location = New System.Drawing.Point(266, 55)
        Me.cboFormBorderType.Name = "cboFormBorderType"
        Me.cboFormBorderType.Size = New System.Drawing.Size(137, 21)
        Me.cboFormBorderType.TabIndex = 35
        '
        'chkHideLogo
        '
        Me.chkHideLogo.AutoSize = True
        Me.chkHideLogo.Enabled = False
        Me.chkHideLogo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHideLogo.Location = New System.Drawing.Point(24, 161)
        Me.chkHideLogo.Name = "chkHideLogo"
        Me.chkHideLogo.Size = New System.Drawing.Size(190, 18)
        Me.chkHideLogo.TabIndex = 20
        Me.chkHideLogo.Text = "Hide Powered/Secured By image"
        Me.chkHideLogo.UseVisualStyleBackColor = True
        '
        'chkUseCustomStyleSheet
        '
        Me.chkUseCustomStyleSheet.AutoSize = True
        Me.chkUseCustomStyleSheet.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUseCustomStyleSheet.Location = New System.Drawing.Point(24, 195)
        Me.chkUseCustomStyleSheet.Name = "chkUseCustomStyleSheet"
        Me.chkUseCustomStyleSheet.Size = New System.Drawing.Size(100, 18)
        Me.chkUseCustomStyleSheet.TabIndex = 12
        Me.chkUseCustomStyleSheet.Text = "Use Additional"
        Me.chkUseCustomStyleSheet.UseVisualStyleBackColor = True
        '
        'chkWidth
        '
        Me.chkWidth.AutoSize = True
        Me.chkWidth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWidth.Location = New System.Drawing.Point(24, 25)
        Me.chkWidth.Name = "chkWidth"
        Me.chkWidth.Size = New System.Drawing.Size(89, 18)
        Me.chkWidth.TabIndex = 2
        Me.chkWidth.Text = "Form Width:"
        Me.chkWidth.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(180, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(98, 13)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "/12th of the screen"
        '
        'udWidth
        '
        Me.udWidth.Location = New System.Drawing.Point(128, 24)
        Me.udWidth.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.udWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udWidth.Name = "udWidth"
        Me.udWidth.Size = New System.Drawing.Size(46, 20)
        Me.udWidth.TabIndex = 8
        Me.udWidth.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'udDropShadowLength
        '
        Me.udDropShadowLength.Location = New System.Drawing.Point(128, 90)
        Me.udDropShadowLength.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.udDropShadowLength.Name = "udDropShadowLength"
        Me.udDropShadowLength.Size = New System.Drawing.Size(46, 20)
        Me.udDropShadowLength.TabIndex = 26
        '
        'chkDropShadow
        '
        Me.chkDropShadow.AutoSize = True
        Me.chkDropShadow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDropShadow.Location = New System.Drawing.Point(24, 91)
        Me.chkDropShadow.Name = "chkDropShadow"
        Me.chkDropShadow.Size = New System.Drawing.Size(97, 18)
        Me.chkDropShadow.TabIndex = 24
        Me.chkDropShadow.Text = "Drop Shadow"
        Me.chkDropShadow.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(180, 92)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "pixels"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.TabControl2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(517, 309)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Colors"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Location = New System.Drawing.Point(6, 6)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(505, 267)
        Me.TabControl2.TabIndex = 68
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.txtTextboxBackgroundColor)
        Me.TabPage4.Controls.Add(Me.cpFormBackgroundColor2)
        Me.TabPage4.Controls.Add(Me.cpFormBackgroundColor1)
        Me.TabPage4.Controls.Add(Me.txtButtonBackgroundColor)
        Me.TabPage4.Controls.Add(Me.cpTextboxBackgroundColor)
        Me.TabPage4.Controls.Add(Me.chkButtonBackgroundColor)
        Me.TabPage4.Controls.Add(Me.cpPageBackgroundColor1)
        Me.TabPage4.Controls.Add(Me.cpPageBackgroundColor2)
        Me.TabPage4.Controls.Add(Me.cpGroupBackgroundColor)
        Me.TabPage4.Controls.Add(Me.cpButtonBackgroundColor)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.Label1)
        Me.TabPage4.Controls.Add(Me.Label18)
        Me.TabPage4.Controls.Add(Me.btnSwitchColors2)
        Me.TabPage4.Controls.Add(Me.txtFormBackgroundColor2)
        Me.TabPage4.Controls.Add(Me.txtGroupBackgroundColor)
        Me.TabPage4.Controls.Add(Me.chkFormBackgroundColor)
        Me.TabPage4.Controls.Add(Me.Label17)
        Me.TabPage4.Controls.Add(Me.btnSwitchColors1)
        Me.TabPage4.Controls.Add(Me.chkTextboxBackgroundColor)
        Me.TabPage4.Controls.Add(Me.chkGroupBackgroundColor)
        Me.TabPage4.Controls.Add(Me.chkPageBackgroundColor)
        Me.TabPage4.Controls.Add(Me.txtPageBackgroundColor2)
        Me.TabPage4.Controls.Add(Me.txtPageBackgroundColor1)
        Me.TabPage4.Controls.Add(Me.txtFormBackgroundColor1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(497, 241)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Background"
        '
        'txtTextboxBackgroundColor
        '
        Me.txtTextboxBackgroundColor.Location = New System.Drawing.Point(153, 129)
        Me.txtTextboxBackgroundColor.Name = "txtTextboxBackgroundColor"
        Me.txtTextboxBackgroundColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextboxBackgroundColor.TabIndex = 31
        '
        'cpFormBackgroundColor2
        '
        Me.cpFormBackgroundColor2.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cpFormBackgroundColor2.ColorName = "#FFFFFF"
        Me.cpFormBackgroundColor2.HTMLColor = "#FFFFFF"
        Me.cpFormBackgroundColor2.Location = New System.Drawing.Point(407, 66)
        Me.cpFormBackgroundColor2.Name = "cpFormBackgroundColor2"
        Me.cpFormBackgroundColor2.Size = New System.Drawing.Size(33, 23)
        Me.cpFormBackgroundColor2.TabIndex = 43
        '
        'cpFormBackgroundColor1
        '
        Me.cpFormBackgroundColor1.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cpFormBackgroundColor1.ColorName = "#FFFFFF"
        Me.cpFormBackgroundColor1.HTMLColor = "#FFFFFF"
        Me.cpFormBackgroundColor1.Location = New System.Drawing.Point(235, 66)
        Me.cpFormBackgroundColor1.Name = "cpFormBackgroundColor1"
        Me.cpFormBackgroundColor1.Size = New System.Drawing.Size(33, 23)
        Me.cpFormBackgroundColor1.TabIndex = 15
        '
        'txtButtonBackgroundColor
        '
        Me.txtButtonBackgroundColor.Location = New System.Drawing.Point(153, 161)
        Me.txtButtonBackgroundColor.Name = "txtButtonBackgroundColor"
        Me.txtButtonBackgroundColor.Size = New System.Drawing.Size(81, 20)
        Me.txtButtonBackgroundColor.TabIndex = 64
        '
        'cpTextboxBackgroundColor
        '
        Me.cpTextboxBackgroundColor.Color = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.cpTextboxBackgroundColor.ColorName = "#4D4D4D"
        Me.cpTextboxBackgroundColor.HTMLColor = "#4D4D4D"
        Me.cpTextboxBackgroundColor.Location = New System.Drawing.Point(235, 127)
        Me.cpTextboxBackgroundColor.Name = "cpTextboxBackgroundColor"
        Me.cpTextboxBackgroundColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextboxBackgroundColor.TabIndex = 17
        '
        'chkButtonBackgroundColor
        '
        Me.chkButtonBackgroundColor.AutoSize = True
        Me.chkButtonBackgroundColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkButtonBackgroundColor.Location = New System.Drawing.Point(13, 162)
        Me.chkButtonBackgroundColor.Name = "chkButtonBackgroundColor"
        Me.chkButtonBackgroundColor.Size = New System.Drawing.Size(66, 18)
        Me.chkButtonBackgroundColor.TabIndex = 62
        Me.chkButtonBackgroundColor.Text = "Button:"
        Me.chkButtonBackgroundColor.UseVisualStyleBackColor = True
        '
        'cpPageBackgroundColor1
        '
        Me.cpPageBackgroundColor1.Color = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.cpPageBackgroundColor1.ColorName = "#696969"
        Me.cpPageBackgroundColor1.HTMLColor = "#696969"
        Me.cpPageBackgroundColor1.Location = New System.Drawing.Point(235, 36)
        Me.cpPageBackgroundColor1.Name = "cpPageBackgroundColor1"
        Me.cpPageBackgroundColor1.Size = New System.Drawing.Size(33, 23)
        Me.cpPageBackgroundColor1.TabIndex = 27
        '
        'cpPageBackgroundColor2
        '
        Me.cpPageBackgroundColor2.Color = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.cpPageBackgroundColor2.ColorName = "#696969"
        Me.cpPageBackgroundColor2.HTMLColor = "#696969"
        Me.cpPageBackgroundColor2.Location = New System.Drawing.Point(407, 33)
        Me.cpPageBackgroundColor2.Name = "cpPageBackgroundColor2"
        Me.cpPageBackgroundColor2.Size = New System.Drawing.Size(33, 23)
        Me.cpPageBackgroundColor2.TabIndex = 41
        '
        'cpGroupBackgroundColor
        '
        Me.cpGroupBackgroundColor.Color = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.cpGroupBackgroundColor.ColorName = "#F5F5F5"
        Me.cpGroupBackgroundColor.HTMLColor = "#F5F5F5"
        Me.cpGroupBackgroundColor.Location = New System.Drawing.Point(235, 96)
        Me.cpGroupBackgroundColor.Name = "cpGroupBackgroundColor"
        Me.cpGroupBackgroundColor.Size = New System.Drawing.Size(33, 23)
        Me.cpGroupBackgroundColor.TabIndex = 37
        '
        'cpButtonBackgroundColor
        '
        Me.cpButtonBackgroundColor.Color = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.cpButtonBackgroundColor.ColorName = "#222222"
        Me.cpButtonBackgroundColor.HTMLColor = "#222222"
        Me.cpButtonBackgroundColor.Location = New System.Drawing.Point(235, 159)
        Me.cpButtonBackgroundColor.Name = "cpButtonBackgroundColor"
        Me.cpButtonBackgroundColor.Size = New System.Drawing.Size(33, 23)
        Me.cpButtonBackgroundColor.TabIndex = 63
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.Location = New System.Drawing.Point(220, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 25)
        Me.Label6.TabIndex = 40
        Me.ToolTip1.SetToolTip(Me.Label6, "You may type a HTML code directly " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Ex: #FF0000) or press the color picker" & _
                " button.")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(150, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "HTML Code"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Image = CType(resources.GetObject("Label18.Image"), System.Drawing.Image)
        Me.Label18.Location = New System.Drawing.Point(390, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 25)
        Me.Label18.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.Label18, "Second color to create a gradient effect." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " You may type a HTML code directly" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Ex: #FF0000) or press the color pic" & _
                "ker button.")
        '
        'btnSwitchColors2
        '
        Me.btnSwitchColors2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSwitchColors2.Location = New System.Drawing.Point(280, 66)
        Me.btnSwitchColors2.Name = "btnSwitchColors2"
        Me.btnSwitchColors2.Size = New System.Drawing.Size(32, 23)
        Me.btnSwitchColors2.TabIndex = 48
        Me.btnSwitchColors2.Text = "<->"
        Me.ToolTip1.SetToolTip(Me.btnSwitchColors2, "Swap Colors")
        Me.btnSwitchColors2.UseVisualStyleBackColor = True
        '
        'txtFormBackgroundColor2
        '
        Me.txtFormBackgroundColor2.Location = New System.Drawing.Point(325, 68)
        Me.txtFormBackgroundColor2.Name = "txtFormBackgroundColor2"
        Me.txtFormBackgroundColor2.Size = New System.Drawing.Size(81, 20)
        Me.txtFormBackgroundColor2.TabIndex = 44
        '
        'txtGroupBackgroundColor
        '
        Me.txtGroupBackgroundColor.Location = New System.Drawing.Point(153, 98)
        Me.txtGroupBackgroundColor.Name = "txtGroupBackgroundColor"
        Me.txtGroupBackgroundColor.Size = New System.Drawing.Size(81, 20)
        Me.txtGroupBackgroundColor.TabIndex = 38
        '
        'chkFormBackgroundColor
        '
        Me.chkFormBackgroundColor.AutoSize = True
        Me.chkFormBackgroundColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFormBackgroundColor.Location = New System.Drawing.Point(13, 70)
        Me.chkFormBackgroundColor.Name = "chkFormBackgroundColor"
        Me.chkFormBackgroundColor.Size = New System.Drawing.Size(58, 18)
        Me.chkFormBackgroundColor.TabIndex = 13
        Me.chkFormBackgroundColor.Text = "Form:"
        Me.chkFormBackgroundColor.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(322, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(65, 13)
        Me.Label17.TabIndex = 45
        Me.Label17.Text = "HTML Code"
        '
        'btnSwitchColors1
        '
        Me.btnSwitchColors1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSwitchColors1.Location = New System.Drawing.Point(280, 36)
        Me.btnSwitchColors1.Name = "btnSwitchColors1"
        Me.btnSwitchColors1.Size = New System.Drawing.Size(32, 23)
        Me.btnSwitchColors1.TabIndex = 47
        Me.btnSwitchColors1.Text = "<->"
        Me.ToolTip1.SetToolTip(Me.btnSwitchColors1, "Swap Colors")
        Me.btnSwitchColors1.UseVisualStyleBackColor = True
        '
        'chkTextboxBackgroundColor
        '
        Me.chkTextboxBackgroundColor.AutoSize = True
        Me.chkTextboxBackgroundColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTextboxBackgroundColor.Location = New System.Drawing.Point(13, 130)
        Me.chkTextboxBackgroundColor.Name = "chkTextboxBackgroundColor"
        Me.chkTextboxBackgroundColor.Size = New System.Drawing.Size(57, 18)
        Me.chkTextboxBackgroundColor.TabIndex = 16
        Me.chkTextboxBackgroundColor.Text = "Field:"
        Me.chkTextboxBackgroundColor.UseVisualStyleBackColor = True
        '
        'chkGroupBackgroundColor
        '
        Me.chkGroupBackgroundColor.AutoSize = True
        Me.chkGroupBackgroundColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGroupBackgroundColor.Location = New System.Drawing.Point(13, 100)
        Me.chkGroupBackgroundColor.Name = "chkGroupBackgroundColor"
        Me.chkGroupBackgroundColor.Size = New System.Drawing.Size(64, 18)
        Me.chkGroupBackgroundColor.TabIndex = 36
        Me.chkGroupBackgroundColor.Text = "Group:"
        Me.chkGroupBackgroundColor.UseVisualStyleBackColor = True
        '
        'chkPageBackgroundColor
        '
        Me.chkPageBackgroundColor.AutoSize = True
        Me.chkPageBackgroundColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPageBackgroundColor.Location = New System.Drawing.Point(13, 40)
        Me.chkPageBackgroundColor.Name = "chkPageBackgroundColor"
        Me.chkPageBackgroundColor.Size = New System.Drawing.Size(60, 18)
        Me.chkPageBackgroundColor.TabIndex = 26
        Me.chkPageBackgroundColor.Text = "Page:"
        Me.chkPageBackgroundColor.UseVisualStyleBackColor = True
        '
        'txtPageBackgroundColor2
        '
        Me.txtPageBackgroundColor2.Location = New System.Drawing.Point(325, 38)
        Me.txtPageBackgroundColor2.Name = "txtPageBackgroundColor2"
        Me.txtPageBackgroundColor2.Size = New System.Drawing.Size(81, 20)
        Me.txtPageBackgroundColor2.TabIndex = 42
        '
        'txtPageBackgroundColor1
        '
        Me.txtPageBackgroundColor1.Location = New System.Drawing.Point(153, 38)
        Me.txtPageBackgroundColor1.Name = "txtPageBackgroundColor1"
        Me.txtPageBackgroundColor1.Size = New System.Drawing.Size(81, 20)
        Me.txtPageBackgroundColor1.TabIndex = 28
        '
        'txtFormBackgroundColor1
        '
        Me.txtFormBackgroundColor1.Location = New System.Drawing.Point(153, 68)
        Me.txtFormBackgroundColor1.Name = "txtFormBackgroundColor1"
        Me.txtFormBackgroundColor1.Size = New System.Drawing.Size(81, 20)
        Me.txtFormBackgroundColor1.TabIndex = 29
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage6.Controls.Add(Me.Label15)
        Me.TabPage6.Controls.Add(Me.Label16)
        Me.TabPage6.Controls.Add(Me.txtButtonTextColor)
        Me.TabPage6.Controls.Add(Me.chkButtonTextColor)
        Me.TabPage6.Controls.Add(Me.chkTextInGroupColor)
        Me.TabPage6.Controls.Add(Me.txtTextInGroupColor)
        Me.TabPage6.Controls.Add(Me.txtTextColor)
        Me.TabPage6.Controls.Add(Me.chkTextboxTextColor)
        Me.TabPage6.Controls.Add(Me.chkTextColor)
        Me.TabPage6.Controls.Add(Me.txtTextboxTextColor)
        Me.TabPage6.Controls.Add(Me.cpButtonTextColor)
        Me.TabPage6.Controls.Add(Me.cpTextboxTextColor)
        Me.TabPage6.Controls.Add(Me.cpTextColor)
        Me.TabPage6.Controls.Add(Me.cpTextInGroupColor)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(497, 241)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Text"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Image = CType(resources.GetObject("Label15.Image"), System.Drawing.Image)
        Me.Label15.Location = New System.Drawing.Point(220, 11)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(19, 25)
        Me.Label15.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.Label15, "You may type a HTML code directly " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Ex: #FF0000) or press the color picker" & _
                " button.")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(150, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(65, 13)
        Me.Label16.TabIndex = 68
        Me.Label16.Text = "HTML Code"
        '
        'txtButtonTextColor
        '
        Me.txtButtonTextColor.Location = New System.Drawing.Point(153, 129)
        Me.txtButtonTextColor.Name = "txtButtonTextColor"
        Me.txtButtonTextColor.Size = New System.Drawing.Size(81, 20)
        Me.txtButtonTextColor.TabIndex = 67
        '
        'chkButtonTextColor
        '
        Me.chkButtonTextColor.AutoSize = True
        Me.chkButtonTextColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkButtonTextColor.Location = New System.Drawing.Point(13, 131)
        Me.chkButtonTextColor.Name = "chkButtonTextColor"
        Me.chkButtonTextColor.Size = New System.Drawing.Size(66, 18)
        Me.chkButtonTextColor.TabIndex = 65
        Me.chkButtonTextColor.Text = "Button:"
        Me.chkButtonTextColor.UseVisualStyleBackColor = True
        '
        'chkTextInGroupColor
        '
        Me.chkTextInGroupColor.AutoSize = True
        Me.chkTextInGroupColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTextInGroupColor.Location = New System.Drawing.Point(13, 70)
        Me.chkTextInGroupColor.Name = "chkTextInGroupColor"
        Me.chkTextInGroupColor.Size = New System.Drawing.Size(141, 18)
        Me.chkTextInGroupColor.TabIndex = 55
        Me.chkTextInGroupColor.Text = "Labels in sections only:"
        Me.chkTextInGroupColor.UseVisualStyleBackColor = True
        '
        'txtTextInGroupColor
        '
        Me.txtTextInGroupColor.Location = New System.Drawing.Point(153, 68)
        Me.txtTextInGroupColor.Name = "txtTextInGroupColor"
        Me.txtTextInGroupColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextInGroupColor.TabIndex = 54
        '
        'txtTextColor
        '
        Me.txtTextColor.Location = New System.Drawing.Point(153, 38)
        Me.txtTextColor.Name = "txtTextColor"
        Me.txtTextColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextColor.TabIndex = 30
        '
        'chkTextboxTextColor
        '
        Me.chkTextboxTextColor.AutoSize = True
        Me.chkTextboxTextColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTextboxTextColor.Location = New System.Drawing.Point(13, 100)
        Me.chkTextboxTextColor.Name = "chkTextboxTextColor"
        Me.chkTextboxTextColor.Size = New System.Drawing.Size(57, 18)
        Me.chkTextboxTextColor.TabIndex = 18
        Me.chkTextboxTextColor.Text = "Field:"
        Me.chkTextboxTextColor.UseVisualStyleBackColor = True
        '
        'chkTextColor
        '
        Me.chkTextColor.AutoSize = True
        Me.chkTextColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTextColor.Location = New System.Drawing.Point(13, 40)
        Me.chkTextColor.Name = "chkTextColor"
        Me.chkTextColor.Size = New System.Drawing.Size(122, 18)
        Me.chkTextColor.TabIndex = 0
        Me.chkTextColor.Text = "Titles, text && labels:"
        Me.chkTextColor.UseVisualStyleBackColor = True
        '
        'txtTextboxTextColor
        '
        Me.txtTextboxTextColor.Location = New System.Drawing.Point(153, 98)
        Me.txtTextboxTextColor.Name = "txtTextboxTextColor"
        Me.txtTextboxTextColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextboxTextColor.TabIndex = 32
        '
        'cpButtonTextColor
        '
        Me.cpButtonTextColor.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cpButtonTextColor.ColorName = "#FFFFFF"
        Me.cpButtonTextColor.HTMLColor = "#FFFFFF"
        Me.cpButtonTextColor.Location = New System.Drawing.Point(235, 127)
        Me.cpButtonTextColor.Name = "cpButtonTextColor"
        Me.cpButtonTextColor.Size = New System.Drawing.Size(33, 23)
        Me.cpButtonTextColor.TabIndex = 66
        '
        'cpTextboxTextColor
        '
        Me.cpTextboxTextColor.Color = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.cpTextboxTextColor.ColorName = "#4D4D4D"
        Me.cpTextboxTextColor.HTMLColor = "#4D4D4D"
        Me.cpTextboxTextColor.Location = New System.Drawing.Point(235, 96)
        Me.cpTextboxTextColor.Name = "cpTextboxTextColor"
        Me.cpTextboxTextColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextboxTextColor.TabIndex = 19
        '
        'cpTextColor
        '
        Me.cpTextColor.Color = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.cpTextColor.ColorName = "#4D4D4D"
        Me.cpTextColor.HTMLColor = "#4D4D4D"
        Me.cpTextColor.Location = New System.Drawing.Point(235, 36)
        Me.cpTextColor.Name = "cpTextColor"
        Me.cpTextColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextColor.TabIndex = 14
        '
        'cpTextInGroupColor
        '
        Me.cpTextInGroupColor.Color = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.cpTextInGroupColor.ColorName = "#4D4D4D"
        Me.cpTextInGroupColor.HTMLColor = "#4D4D4D"
        Me.cpTextInGroupColor.Location = New System.Drawing.Point(235, 66)
        Me.cpTextInGroupColor.Name = "cpTextInGroupColor"
        Me.cpTextInGroupColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextInGroupColor.TabIndex = 53
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage7.Controls.Add(Me.Label21)
        Me.TabPage7.Controls.Add(Me.Label22)
        Me.TabPage7.Controls.Add(Me.txtTextboxBorderColor)
        Me.TabPage7.Controls.Add(Me.txtGroupBorderColor)
        Me.TabPage7.Controls.Add(Me.chkGroupBorderColor)
        Me.TabPage7.Controls.Add(Me.chkTextboxBorderColor)
        Me.TabPage7.Controls.Add(Me.chkFormBorderColor)
        Me.TabPage7.Controls.Add(Me.txtFormBorderColor)
        Me.TabPage7.Controls.Add(Me.cpTextboxBorderColor)
        Me.TabPage7.Controls.Add(Me.cpFormBorderColor)
        Me.TabPage7.Controls.Add(Me.cpGroupBorderColor)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(497, 241)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "Borders"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Image = CType(resources.GetObject("Label21.Image"), System.Drawing.Image)
        Me.Label21.Location = New System.Drawing.Point(220, 11)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(19, 25)
        Me.Label21.TabIndex = 71
        Me.ToolTip1.SetToolTip(Me.Label21, "You may type a HTML code directly " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Ex: #FF0000) or press the color picker" & _
                " button.")
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(150, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(65, 13)
        Me.Label22.TabIndex = 70
        Me.Label22.Text = "HTML Code"
        '
        'txtTextboxBorderColor
        '
        Me.txtTextboxBorderColor.Location = New System.Drawing.Point(149, 99)
        Me.txtTextboxBorderColor.Name = "txtTextboxBorderColor"
        Me.txtTextboxBorderColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextboxBorderColor.TabIndex = 33
        '
        'txtGroupBorderColor
        '
        Me.txtGroupBorderColor.Location = New System.Drawing.Point(149, 68)
        Me.txtGroupBorderColor.Name = "txtGroupBorderColor"
        Me.txtGroupBorderColor.Size = New System.Drawing.Size(81, 20)
        Me.txtGroupBorderColor.TabIndex = 61
        '
        'chkGroupBorderColor
        '
        Me.chkGroupBorderColor.AutoSize = True
        Me.chkGroupBorderColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGroupBorderColor.Location = New System.Drawing.Point(13, 70)
        Me.chkGroupBorderColor.Name = "chkGroupBorderColor"
        Me.chkGroupBorderColor.Size = New System.Drawing.Size(64, 18)
        Me.chkGroupBorderColor.TabIndex = 59
        Me.chkGroupBorderColor.Text = "Group:"
        Me.chkGroupBorderColor.UseVisualStyleBackColor = True
        '
        'chkTextboxBorderColor
        '
        Me.chkTextboxBorderColor.AutoSize = True
        Me.chkTextboxBorderColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTextboxBorderColor.Location = New System.Drawing.Point(13, 101)
        Me.chkTextboxBorderColor.Name = "chkTextboxBorderColor"
        Me.chkTextboxBorderColor.Size = New System.Drawing.Size(57, 18)
        Me.chkTextboxBorderColor.TabIndex = 24
        Me.chkTextboxBorderColor.Text = "Field:"
        Me.chkTextboxBorderColor.UseVisualStyleBackColor = True
        '
        'chkFormBorderColor
        '
        Me.chkFormBorderColor.AutoSize = True
        Me.chkFormBorderColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFormBorderColor.Location = New System.Drawing.Point(13, 40)
        Me.chkFormBorderColor.Name = "chkFormBorderColor"
        Me.chkFormBorderColor.Size = New System.Drawing.Size(58, 18)
        Me.chkFormBorderColor.TabIndex = 56
        Me.chkFormBorderColor.Text = "Form:"
        Me.chkFormBorderColor.UseVisualStyleBackColor = True
        '
        'txtFormBorderColor
        '
        Me.txtFormBorderColor.Location = New System.Drawing.Point(149, 38)
        Me.txtFormBorderColor.Name = "txtFormBorderColor"
        Me.txtFormBorderColor.Size = New System.Drawing.Size(81, 20)
        Me.txtFormBorderColor.TabIndex = 58
        '
        'cpTextboxBorderColor
        '
        Me.cpTextboxBorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpTextboxBorderColor.ColorName = "#000000"
        Me.cpTextboxBorderColor.HTMLColor = "#000000"
        Me.cpTextboxBorderColor.Location = New System.Drawing.Point(231, 97)
        Me.cpTextboxBorderColor.Name = "cpTextboxBorderColor"
        Me.cpTextboxBorderColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextboxBorderColor.TabIndex = 25
        '
        'cpFormBorderColor
        '
        Me.cpFormBorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpFormBorderColor.ColorName = "#000000"
        Me.cpFormBorderColor.HTMLColor = "#000000"
        Me.cpFormBorderColor.Location = New System.Drawing.Point(231, 36)
        Me.cpFormBorderColor.Name = "cpFormBorderColor"
        Me.cpFormBorderColor.Size = New System.Drawing.Size(33, 23)
        Me.cpFormBorderColor.TabIndex = 57
        '
        'cpGroupBorderColor
        '
        Me.cpGroupBorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.cpGroupBorderColor.ColorName = "#D3D3D3"
        Me.cpGroupBorderColor.HTMLColor = "#D3D3D3"
        Me.cpGroupBorderColor.Location = New System.Drawing.Point(231, 66)
        Me.cpGroupBorderColor.Name = "cpGroupBorderColor"
        Me.cpGroupBorderColor.Size = New System.Drawing.Size(33, 23)
        Me.cpGroupBorderColor.TabIndex = 60
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage8.Controls.Add(Me.Label23)
        Me.TabPage8.Controls.Add(Me.Label24)
        Me.TabPage8.Controls.Add(Me.txtTextboxErrorHighlightColor)
        Me.TabPage8.Controls.Add(Me.chkTextboxErrorHighlightColor)
        Me.TabPage8.Controls.Add(Me.txtTextboxErrorHighlightForeColor)
        Me.TabPage8.Controls.Add(Me.chkTextboxErrorHighlightForeColor)
        Me.TabPage8.Controls.Add(Me.cpTextboxErrorHighlightForeColor)
        Me.TabPage8.Controls.Add(Me.cpTextboxErrorHighlightColor)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(497, 241)
        Me.TabPage8.TabIndex = 3
        Me.TabPage8.Text = "Error Boxes"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Image = CType(resources.GetObject("Label23.Image"), System.Drawing.Image)
        Me.Label23.Location = New System.Drawing.Point(220, 11)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(19, 25)
        Me.Label23.TabIndex = 73
        Me.ToolTip1.SetToolTip(Me.Label23, "You may type a HTML code directly " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Ex: #FF0000) or press the color picker" & _
                " button.")
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(150, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(65, 13)
        Me.Label24.TabIndex = 72
        Me.Label24.Text = "HTML Code"
        '
        'txtTextboxErrorHighlightColor
        '
        Me.txtTextboxErrorHighlightColor.Location = New System.Drawing.Point(153, 38)
        Me.txtTextboxErrorHighlightColor.Name = "txtTextboxErrorHighlightColor"
        Me.txtTextboxErrorHighlightColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextboxErrorHighlightColor.TabIndex = 34
        '
        'chkTextboxErrorHighlightColor
        '
        Me.chkTextboxErrorHighlightColor.AutoSize = True
        Me.chkTextboxErrorHighlightColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTextboxErrorHighlightColor.Location = New System.Drawing.Point(13, 40)
        Me.chkTextboxErrorHighlightColor.Name = "chkTextboxErrorHighlightColor"
        Me.chkTextboxErrorHighlightColor.Size = New System.Drawing.Size(120, 18)
        Me.chkTextboxErrorHighlightColor.TabIndex = 20
        Me.chkTextboxErrorHighlightColor.Text = "Background Color:"
        Me.chkTextboxErrorHighlightColor.UseVisualStyleBackColor = True
        '
        'txtTextboxErrorHighlightForeColor
        '
        Me.txtTextboxErrorHighlightForeColor.Location = New System.Drawing.Point(153, 66)
        Me.txtTextboxErrorHighlightForeColor.Name = "txtTextboxErrorHighlightForeColor"
        Me.txtTextboxErrorHighlightForeColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextboxErrorHighlightForeColor.TabIndex = 35
        '
        'chkTextboxErrorHighlightForeColor
        '
        Me.chkTextboxErrorHighlightForeColor.AutoSize = True
        Me.chkTextboxErrorHighlightForeColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTextboxErrorHighlightForeColor.Location = New System.Drawing.Point(13, 69)
        Me.chkTextboxErrorHighlightForeColor.Name = "chkTextboxErrorHighlightForeColor"
        Me.chkTextboxErrorHighlightForeColor.Size = New System.Drawing.Size(83, 18)
        Me.chkTextboxErrorHighlightForeColor.TabIndex = 22
        Me.chkTextboxErrorHighlightForeColor.Text = "Text Color:"
        Me.chkTextboxErrorHighlightForeColor.UseVisualStyleBackColor = True
        '
        'cpTextboxErrorHighlightForeColor
        '
        Me.cpTextboxErrorHighlightForeColor.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cpTextboxErrorHighlightForeColor.ColorName = "#FFFFFF"
        Me.cpTextboxErrorHighlightForeColor.HTMLColor = "#FFFFFF"
        Me.cpTextboxErrorHighlightForeColor.Location = New System.Drawing.Point(235, 64)
        Me.cpTextboxErrorHighlightForeColor.Name = "cpTextboxErrorHighlightForeColor"
        Me.cpTextboxErrorHighlightForeColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextboxErrorHighlightForeColor.TabIndex = 23
        '
        'cpTextboxErrorHighlightColor
        '
        Me.cpTextboxErrorHighlightColor.Color = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(36, Byte), Integer))
        Me.cpTextboxErrorHighlightColor.ColorName = "#F04124"
        Me.cpTextboxErrorHighlightColor.HTMLColor = "#F04124"
        Me.cpTextboxErrorHighlightColor.Location = New System.Drawing.Point(235, 36)
        Me.cpTextboxErrorHighlightColor.Name = "cpTextboxErrorHighlightColor"
        Me.cpTextboxErrorHighlightColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextboxErrorHighlightColor.TabIndex = 21
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.Label26)
        Me.TabPage3.Controls.Add(Me.chkIntroTextFontSize)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.udIntroTextFontSize)
        Me.TabPage3.Controls.Add(Me.label13)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.chkFontFamily)
        Me.TabPage3.Controls.Add(Me.chkGroupTitleFontSize)
        Me.TabPage3.Controls.Add(Me.chkTitleFontSize)
        Me.TabPage3.Controls.Add(Me.btnQuickAddGoogleFont)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.udTitleFontSize)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.txtFontFamily)
        Me.TabPage3.Controls.Add(Me.udGroupTitleFontSize)
        Me.TabPage3.Controls.Add(Me.txtGoogleFontParameters)
        Me.TabPage3.Controls.Add(Me.chkFieldFontSize)
        Me.TabPage3.Controls.Add(Me.udLabelFontSize)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.chkLabelFontSize)
        Me.TabPage3.Controls.Add(Me.udFieldFontSize)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(517, 309)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Fonts"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(16, 53)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(64, 13)
        Me.Label26.TabIndex = 51
        Me.Label26.Text = "Font sizes"
        '
        'chkIntroTextFontSize
        '
        Me.chkIntroTextFontSize.AutoSize = True
        Me.chkIntroTextFontSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIntroTextFontSize.Location = New System.Drawing.Point(19, 106)
        Me.chkIntroTextFontSize.Name = "chkIntroTextFontSize"
        Me.chkIntroTextFontSize.Size = New System.Drawing.Size(111, 18)
        Me.chkIntroTextFontSize.TabIndex = 26
        Me.chkIntroTextFontSize.Text = "Introductory text:"
        Me.chkIntroTextFontSize.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(212, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "%"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(16, 257)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(367, 13)
        Me.Label19.TabIndex = 31
        Me.Label19.Text = "Portion of the Google Font URL after the ? (or click the Quick Add... Button):"
        '
        'udIntroTextFontSize
        '
        Me.udIntroTextFontSize.Location = New System.Drawing.Point(153, 105)
        Me.udIntroTextFontSize.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.udIntroTextFontSize.Name = "udIntroTextFontSize"
        Me.udIntroTextFontSize.Size = New System.Drawing.Size(53, 20)
        Me.udIntroTextFontSize.TabIndex = 24
        Me.udIntroTextFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.udIntroTextFontSize.Value = New Decimal(New Integer() {88, 0, 0, 0})
        '
        'label13
        '
        Me.label13.BackColor = System.Drawing.Color.Transparent
        Me.label13.Image = CType(resources.GetObject("label13.Image"), System.Drawing.Image)
        Me.label13.Location = New System.Drawing.Point(370, 19)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(19, 25)
        Me.label13.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.label13, resources.GetString("label13.ToolTip"))
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(16, 230)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 13)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Google Fonts"
        '
        'chkFontFamily
        '
        Me.chkFontFamily.AutoSize = True
        Me.chkFontFamily.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFontFamily.Location = New System.Drawing.Point(19, 21)
        Me.chkFontFamily.Name = "chkFontFamily"
        Me.chkFontFamily.Size = New System.Drawing.Size(88, 18)
        Me.chkFontFamily.TabIndex = 19
        Me.chkFontFamily.Text = "Font Family:"
        Me.chkFontFamily.UseVisualStyleBackColor = True
        '
        'chkGroupTitleFontSize
        '
        Me.chkGroupTitleFontSize.AutoSize = True
        Me.chkGroupTitleFontSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGroupTitleFontSize.Location = New System.Drawing.Point(19, 190)
        Me.chkGroupTitleFontSize.Name = "chkGroupTitleFontSize"
        Me.chkGroupTitleFontSize.Size = New System.Drawing.Size(83, 18)
        Me.chkGroupTitleFontSize.TabIndex = 23
        Me.chkGroupTitleFontSize.Text = "Group title:"
        Me.chkGroupTitleFontSize.UseVisualStyleBackColor = True
        '
        'chkTitleFontSize
        '
        Me.chkTitleFontSize.AutoSize = True
        Me.chkTitleFontSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTitleFontSize.Location = New System.Drawing.Point(19, 78)
        Me.chkTitleFontSize.Name = "chkTitleFontSize"
        Me.chkTitleFontSize.Size = New System.Drawing.Size(55, 18)
        Me.chkTitleFontSize.TabIndex = 16
        Me.chkTitleFontSize.Text = "Title:"
        Me.chkTitleFontSize.UseVisualStyleBackColor = True
        '
        'btnQuickAddGoogleFont
        '
        Me.btnQuickAddGoogleFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnQuickAddGoogleFont.Location = New System.Drawing.Point(428, 272)
        Me.btnQuickAddGoogleFont.Name = "btnQuickAddGoogleFont"
        Me.btnQuickAddGoogleFont.Size = New System.Drawing.Size(75, 23)
        Me.btnQuickAddGoogleFont.TabIndex = 30
        Me.btnQuickAddGoogleFont.Text = "Quick Add..."
        Me.ToolTip1.SetToolTip(Me.btnQuickAddGoogleFont, "Click to revert to the last automatically saved version.")
        Me.btnQuickAddGoogleFont.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(212, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "%"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(212, 191)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "%"
        '
        'udTitleFontSize
        '
        Me.udTitleFontSize.Location = New System.Drawing.Point(153, 77)
        Me.udTitleFontSize.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.udTitleFontSize.Name = "udTitleFontSize"
        Me.udTitleFontSize.Size = New System.Drawing.Size(53, 20)
        Me.udTitleFontSize.TabIndex = 5
        Me.udTitleFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.udTitleFontSize.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Image = CType(resources.GetObject("Label20.Image"), System.Drawing.Image)
        Me.Label20.Location = New System.Drawing.Point(403, 273)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(19, 25)
        Me.Label20.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.Label20, "If you are using Google Fonts," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "enter the URL parameters here " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(ie. the portion of the URL after " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "http://fonts.googleapis.com/css?)")
        '
        'txtFontFamily
        '
        Me.txtFontFamily.Location = New System.Drawing.Point(153, 19)
        Me.txtFontFamily.Name = "txtFontFamily"
        Me.txtFontFamily.Size = New System.Drawing.Size(213, 20)
        Me.txtFontFamily.TabIndex = 6
        '
        'udGroupTitleFontSize
        '
        Me.udGroupTitleFontSize.Location = New System.Drawing.Point(153, 189)
        Me.udGroupTitleFontSize.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.udGroupTitleFontSize.Name = "udGroupTitleFontSize"
        Me.udGroupTitleFontSize.Size = New System.Drawing.Size(53, 20)
        Me.udGroupTitleFontSize.TabIndex = 21
        Me.udGroupTitleFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.udGroupTitleFontSize.Value = New Decimal(New Integer() {120, 0, 0, 0})
        '
        'txtGoogleFontParameters
        '
        Me.txtGoogleFontParameters.Location = New System.Drawing.Point(19, 274)
        Me.txtGoogleFontParameters.Name = "txtGoogleFontParameters"
        Me.txtGoogleFontParameters.Size = New System.Drawing.Size(380, 20)
        Me.txtGoogleFontParameters.TabIndex = 27
        '
        'chkFieldFontSize
        '
        Me.chkFieldFontSize.AutoSize = True
        Me.chkFieldFontSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFieldFontSize.Location = New System.Drawing.Point(19, 162)
        Me.chkFieldFontSize.Name = "chkFieldFontSize"
        Me.chkFieldFontSize.Size = New System.Drawing.Size(57, 18)
        Me.chkFieldFontSize.TabIndex = 18
        Me.chkFieldFontSize.Text = "Field:"
        Me.chkFieldFontSize.UseVisualStyleBackColor = True
        '
        'udLabelFontSize
        '
        Me.udLabelFontSize.Location = New System.Drawing.Point(153, 133)
        Me.udLabelFontSize.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.udLabelFontSize.Name = "udLabelFontSize"
        Me.udLabelFontSize.Size = New System.Drawing.Size(53, 20)
        Me.udLabelFontSize.TabIndex = 10
        Me.udLabelFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.udLabelFontSize.Value = New Decimal(New Integer() {88, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(212, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "%"
        '
        'chkLabelFontSize
        '
        Me.chkLabelFontSize.AutoSize = True
        Me.chkLabelFontSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLabelFontSize.Location = New System.Drawing.Point(19, 134)
        Me.chkLabelFontSize.Name = "chkLabelFontSize"
        Me.chkLabelFontSize.Size = New System.Drawing.Size(61, 18)
        Me.chkLabelFontSize.TabIndex = 17
        Me.chkLabelFontSize.Text = "Label:"
        Me.chkLabelFontSize.UseVisualStyleBackColor = True
        '
        'udFieldFontSize
        '
        Me.udFieldFontSize.Location = New System.Drawing.Point(153, 161)
        Me.udFieldFontSize.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.udFieldFontSize.Name = "udFieldFontSize"
        Me.udFieldFontSize.Size = New System.Drawing.Size(53, 20)
        Me.udFieldFontSize.TabIndex = 13
        Me.udFieldFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.udFieldFontSize.Value = New Decimal(New Integer() {88, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(212, 163)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "%"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.udGroupRoundCornerRadius)
        Me.TabPage5.Controls.Add(Me.Label14)
        Me.TabPage5.Controls.Add(Me.chkGroupRoundCornerRadius)
        Me.TabPage5.Controls.Add(Me.udFormRoundCornerRadius)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.chkFormRoundCornerRadius)
        Me.TabPage5.Controls.Add(Me.udFieldRoundCornerRadius)
        Me.TabPage5.Controls.Add(Me.Label27)
        Me.TabPage5.Controls.Add(Me.chkFieldRoundCornerRadius)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(517, 309)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Round Corners"
        '
        'udGroupRoundCornerRadius
        '
        Me.udGroupRoundCornerRadius.Location = New System.Drawing.Point(133, 61)
        Me.udGroupRoundCornerRadius.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.udGroupRoundCornerRadius.Name = "udGroupRoundCornerRadius"
        Me.udGroupRoundCornerRadius.Size = New System.Drawing.Size(46, 20)
        Me.udGroupRoundCornerRadius.TabIndex = 46
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(185, 63)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(33, 13)
        Me.Label14.TabIndex = 45
        Me.Label14.Text = "pixels"
        '
        'chkGroupRoundCornerRadius
        '
        Me.chkGroupRoundCornerRadius.AutoSize = True
        Me.chkGroupRoundCornerRadius.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGroupRoundCornerRadius.Location = New System.Drawing.Point(29, 62)
        Me.chkGroupRoundCornerRadius.Name = "chkGroupRoundCornerRadius"
        Me.chkGroupRoundCornerRadius.Size = New System.Drawing.Size(64, 18)
        Me.chkGroupRoundCornerRadius.TabIndex = 44
        Me.chkGroupRoundCornerRadius.Text = "Group:"
        Me.chkGroupRoundCornerRadius.UseVisualStyleBackColor = True
        '
        'udFormRoundCornerRadius
        '
        Me.udFormRoundCornerRadius.Location = New System.Drawing.Point(133, 26)
        Me.udFormRoundCornerRadius.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.udFormRoundCornerRadius.Name = "udFormRoundCornerRadius"
        Me.udFormRoundCornerRadius.Size = New System.Drawing.Size(46, 20)
        Me.udFormRoundCornerRadius.TabIndex = 43
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(185, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 13)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "pixels"
        '
        'chkFormRoundCornerRadius
        '
        Me.chkFormRoundCornerRadius.AutoSize = True
        Me.chkFormRoundCornerRadius.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFormRoundCornerRadius.Location = New System.Drawing.Point(29, 27)
        Me.chkFormRoundCornerRadius.Name = "chkFormRoundCornerRadius"
        Me.chkFormRoundCornerRadius.Size = New System.Drawing.Size(58, 18)
        Me.chkFormRoundCornerRadius.TabIndex = 41
        Me.chkFormRoundCornerRadius.Text = "Form:"
        Me.chkFormRoundCornerRadius.UseVisualStyleBackColor = True
        '
        'udFieldRoundCornerRadius
        '
        Me.udFieldRoundCornerRadius.Location = New System.Drawing.Point(133, 96)
        Me.udFieldRoundCornerRadius.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.udFieldRoundCornerRadius.Name = "udFieldRoundCornerRadius"
        Me.udFieldRoundCornerRadius.Size = New System.Drawing.Size(46, 20)
        Me.udFieldRoundCornerRadius.TabIndex = 40
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(185, 98)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(33, 13)
        Me.Label27.TabIndex = 39
        Me.Label27.Text = "pixels"
        '
        'chkFieldRoundCornerRadius
        '
        Me.chkFieldRoundCornerRadius.AutoSize = True
        Me.chkFieldRoundCornerRadius.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFieldRoundCornerRadius.Location = New System.Drawing.Point(29, 97)
        Me.chkFieldRoundCornerRadius.Name = "chkFieldRoundCornerRadius"
        Me.chkFieldRoundCornerRadius.Size = New System.Drawing.Size(62, 18)
        Me.chkFieldRoundCornerRadius.TabIndex = 38
        Me.chkFieldRoundCornerRadius.Text = "Fields:"
        Me.chkFieldRoundCornerRadius.UseVisualStyleBackColor = True
        '
        'btnRevert
        '
        Me.btnRevert.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRevert.Location = New System.Drawing.Point(543, 261)
        Me.btnRevert.Name = "btnRevert"
        Me.btnRevert.Size = New System.Drawing.Size(75, 23)
        Me.btnRevert.TabIndex = 12
        Me.btnRevert.Text = "Revert..."
        Me.ToolTip1.SetToolTip(Me.btnRevert, "Click to revert to the last automatically saved version.")
        Me.btnRevert.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(543, 89)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(543, 31)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(543, 60)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 6
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImport.Location = New System.Drawing.Point(543, 202)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(75, 23)
        Me.btnImport.TabIndex = 7
        Me.btnImport.Text = "Import..."
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExport.Location = New System.Drawing.Point(543, 231)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(75, 23)
        Me.btnExport.TabIndex = 8
        Me.btnExport.Text = "Export..."
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnGallery
        '
        Me.btnGallery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGallery.Location = New System.Drawing.Point(543, 173)
        Me.btnGallery.Name = "btnGallery"
        Me.btnGallery.Size = New System.Drawing.Size(75, 23)
        Me.btnGallery.TabIndex = 9
        Me.btnGallery.Text = "Gallery..."
        Me.btnGallery.UseVisualStyleBackColor = True
        '
        'lnkForm
        '
        Me.lnkForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkForm.AutoSize = True
        Me.lnkForm.Location = New System.Drawing.Point(134, 358)
        Me.lnkForm.Name = "lnkForm"
        Me.lnkForm.Size = New System.Drawing.Size(58, 13)
        Me.lnkForm.TabIndex = 10
        Me.lnkForm.TabStop = True
        Me.lnkForm.Text = "FormName"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 358)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Click to view your form:"
        '
        'frmEditStyle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(625, 382)
        Me.Controls.Add(Me.btnRevert)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lnkForm)
        Me.Controls.Add(Me.btnGallery)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditStyle"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form Style"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.udFormBorderThickness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udDropShadowLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.udIntroTextFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udTitleFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udGroupTitleFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udLabelFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udFieldFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.udGroupRoundCornerRadius, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udFormRoundCornerRadius, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udFieldRoundCornerRadius, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
