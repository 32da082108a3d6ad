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
        Me.knkDesignServices = New System.Windows.Forms.LinkLabel
        Me.chkFormBorder = New System.Windows.Forms.CheckBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.btnCustomStyleSheet = New System.Windows.Forms.Button
        Me.udFormBorderThickness = New System.Windows.Forms.NumericUpDown
        Me.chkDoNotCenter = New System.Windows.Forms.CheckBox
        Me.cboFormBorderType = New System.Windows.Forms.ComboBox
        Me.udRoundCornerRadius = New System.Windows.Forms.NumericUpDown
        Me.chkHideLogo = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkUseCustomStyleSheet = New System.Windows.Forms.CheckBox
        Me.chkRoundCorners = New System.Windows.Forms.CheckBox
        Me.chkWidth = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.udWidth = New System.Windows.Forms.NumericUpDown
        Me.udDropShadowLength = New System.Windows.Forms.NumericUpDown
        Me.chkDropShadow = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label22 = New System.Windows.Forms.Label
        Me.chkTextInGroupColor = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSwitchColors2 = New System.Windows.Forms.Button
        Me.txtGroupBackgroundColor = New System.Windows.Forms.TextBox
        Me.txtFormBorderColor = New System.Windows.Forms.TextBox
        Me.btnSwitchColors1 = New System.Windows.Forms.Button
        Me.chkGroupBackgroundColor = New System.Windows.Forms.CheckBox
        Me.txtTextInGroupColor = New System.Windows.Forms.TextBox
        Me.txtTextboxBackgroundColor = New System.Windows.Forms.TextBox
        Me.txtFormBackgroundColor1 = New System.Windows.Forms.TextBox
        Me.txtPageBackgroundColor1 = New System.Windows.Forms.TextBox
        Me.txtPageBackgroundColor2 = New System.Windows.Forms.TextBox
        Me.chkPageBackgroundColor = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.chkTextboxBackgroundColor = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.chkFormBackgroundColor = New System.Windows.Forms.CheckBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtFormBackgroundColor2 = New System.Windows.Forms.TextBox
        Me.chkFormBorderColor = New System.Windows.Forms.CheckBox
        Me.chkTextboxErrorHighlightBorderColor = New System.Windows.Forms.CheckBox
        Me.txtTextboxErrorHighlightBorderColor = New System.Windows.Forms.TextBox
        Me.chkTextboxErrorHighlightColor = New System.Windows.Forms.CheckBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtTextboxErrorHighlightColor = New System.Windows.Forms.TextBox
        Me.txtTextboxBorderColor = New System.Windows.Forms.TextBox
        Me.chkTextboxBorderColor = New System.Windows.Forms.CheckBox
        Me.chkTextColor = New System.Windows.Forms.CheckBox
        Me.txtTextboxTextColor = New System.Windows.Forms.TextBox
        Me.chkTextboxTextColor = New System.Windows.Forms.CheckBox
        Me.txtTextColor = New System.Windows.Forms.TextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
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
        Me.udFieldRoundCornerRadius = New System.Windows.Forms.NumericUpDown
        Me.Label27 = New System.Windows.Forms.Label
        Me.chkFieldRoundCornerRadius = New System.Windows.Forms.CheckBox
        Me.chkFieldPadding = New System.Windows.Forms.CheckBox
        Me.udFieldPadding = New System.Windows.Forms.NumericUpDown
        Me.Label21 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.udCalloutOffsetTowardBottom = New System.Windows.Forms.NumericUpDown
        Me.Label16 = New System.Windows.Forms.Label
        Me.udCalloutOffsetTowardRight = New System.Windows.Forms.NumericUpDown
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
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
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.cpGroupBackgroundColor = New ColorPicker
        Me.cpPageBackgroundColor2 = New ColorPicker
        Me.cpPageBackgroundColor1 = New ColorPicker
        Me.cpTextInGroupColor = New ColorPicker
        Me.cpTextboxBackgroundColor = New ColorPicker
        Me.cpFormBorderColor = New ColorPicker
        Me.cpFormBackgroundColor1 = New ColorPicker
        Me.cpTextboxErrorHighlightBorderColor = New ColorPicker
        Me.cpFormBackgroundColor2 = New ColorPicker
        Me.cpTextboxErrorHighlightColor = New ColorPicker
        Me.cpTextboxBorderColor = New ColorPicker
        Me.cpTextColor = New ColorPicker
        Me.cpTextboxTextColor = New ColorPicker
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.udFormBorderThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udRoundCornerRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udDropShadowLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.udIntroTextFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udTitleFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udGroupTitleFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udLabelFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udFieldFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.udFieldRoundCornerRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udFieldPadding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.udCalloutOffsetTowardBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udCalloutOffsetTowardRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(525, 393)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.knkDesignServices)
        Me.TabPage1.Controls.Add(Me.chkFormBorder)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.btnCustomStyleSheet)
        Me.TabPage1.Controls.Add(Me.udFormBorderThickness)
        Me.TabPage1.Controls.Add(Me.chkDoNotCenter)
        Me.TabPage1.Controls.Add(Me.cboFormBorderType)
        Me.TabPage1.Controls.Add(Me.udRoundCornerRadius)
        Me.TabPage1.Controls.Add(Me.chkHideLogo)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.chkUseCustomStyleSheet)
        Me.TabPage1.Controls.Add(Me.chkRoundCorners)
        Me.TabPage1.Controls.Add(Me.chkWidth)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.udWidth)
        Me.TabPage1.Controls.Add(Me.udDropShadowLength)
        Me.TabPage1.Controls.Add(Me.chkDropShadow)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(517, 367)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'knkDesignServices
        '
        Me.knkDesignServices.AutoSize = True
        Me.knkDesignServices.LinkArea = New System.Windows.Forms.LinkArea(32, 47)
        Me.knkDesignServices.Location = New System.Drawing.Point(244, 343)
        Me.knkDesignServices.Name = "knkDesignServices"
        Me.knkDesignServices.Size = New System.Drawing.Size(259, 17)
        Me.knkDesignServices.TabIndex = 40
        Me.knkDesignServices.TabStop = True
        Me.knkDesignServices.Text = "Want a unique design? Check our Design Services"
        Me.knkDesignServices.UseCompatibleTextRendering = True
        '
        'chkFormBorder
        '
        Me.chkFormBorder.AutoSize = True
        Me.chkFormBorder.Location = New System.Drawing.Point(24, 93)
        Me.chkFormBorder.Name = "chkFormBorder"
        Me.chkFormBorder.Size = New System.Drawing.Size(83, 17)
        Me.chkFormBorder.TabIndex = 39
        Me.chkFormBorder.Text = "Form Border"
        Me.chkFormBorder.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(180, 94)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(33, 13)
        Me.Label29.TabIndex = 38
        Me.Label29.Text = "pixels"
        '
        'btnCustomStyleSheet
        '
        Me.btnCustomStyleSheet.Location = New System.Drawing.Point(128, 227)
        Me.btnCustomStyleSheet.Name = "btnCustomStyleSheet"
        Me.btnCustomStyleSheet.Size = New System.Drawing.Size(100, 23)
        Me.btnCustomStyleSheet.TabIndex = 13
        Me.btnCustomStyleSheet.Text = "Style Sheet..."
        Me.btnCustomStyleSheet.UseVisualStyleBackColor = True
        '
        'udFormBorderThickness
        '
        Me.udFormBorderThickness.Location = New System.Drawing.Point(128, 92)
        Me.udFormBorderThickness.Name = "udFormBorderThickness"
        Me.udFormBorderThickness.Size = New System.Drawing.Size(46, 20)
        Me.udFormBorderThickness.TabIndex = 37
        '
        'chkDoNotCenter
        '
        Me.chkDoNotCenter.AutoSize = True
        Me.chkDoNotCenter.Location = New System.Drawing.Point(24, 163)
        Me.chkDoNotCenter.Name = "chkDoNotCenter"
        Me.chkDoNotCenter.Size = New System.Drawing.Size(132, 17)
        Me.chkDoNotCenter.TabIndex = 1
        Me.chkDoNotCenter.Text = "Do not center the form"
        Me.chkDoNotCenter.UseVisualStyleBackColor = True
        '
        'cboFormBorderType
        '
        Me.cboFormBorderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormBorderType.FormattingEnabled = True
        Me.cboFormBorderType.Items.AddRange(New Object() {"Solid (Default)", "Dashed", "Dotted", "Double", "Groove", "Inset", "Outset", "Ridge"})
        Me.cboFormBorderType.Location = New System.Drawing.Point(266, 91)
        Me.cboFormBorderType.Name = "cboFormBorderType"
        Me.cboFormBorderType.Size = New System.Drawing.Size(137, 21)
        Me.cboFormBorderType.TabIndex = 35
        '
        'udRoundCornerRadius
        '
        Me.udRoundCornerRadius.Location = New System.Drawing.Point(128, 58)
        Me.udRoundCornerRadius.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.udRoundCornerRadius.Name = "udRoundCornerRadius"
        Me.udRoundCornerRadius.Size = New System.Drawing.Size(46, 20)
        Me.udRoundCornerRadius.TabIndex = 33
        '
        'chkHideLogo
        '
        Me.chkHideLogo.AutoSize = True
        Me.chkHideLogo.Enabled = False
        Me.chkHideLogo.Location = New System.Drawing.Point(24, 197)
        Me.chkHideLogo.Name = "chkHideLogo"
        Me.chkHideLogo.Size = New System.Drawing.Size(184, 17)
        Me.chkHideLogo.TabIndex = 20
        Me.chkHideLogo.Text = "Hide Powered/Secured By image"
        Me.chkHideLogo.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(180, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 13)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "pixels"
        '
        'chkUseCustomStyleSheet
        '
        Me.chkUseCustomStyleSheet.AutoSize = True
        Me.chkUseCustomStyleSheet.Location = New System.Drawing.Point(24, 231)
        Me.chkUseCustomStyleSheet.Name = "chkUseCustomStyleSheet"
        Me.chkUseCustomStyleSheet.Size = New System.Drawing.Size(94, 17)
        Me.chkUseCustomStyleSheet.TabIndex = 12
        Me.chkUseCustomStyleSheet.Text = "Use Additional"
        Me.chkUseCustomStyleSheet.UseVisualStyleBackColor = True
        '
        'chkRoundCorners
        '
        Me.chkRoundCorners.AutoSize = True
        Me.chkRoundCorners.Location = New System.Drawing.Point(24, 59)
        Me.chkRoundCorners.Name = "chkRoundCorners"
        Me.chkRoundCorners.Size = New System.Drawing.Size(100, 17)
        Me.chkRoundCorners.TabIndex = 31
        Me.chkRoundCorners.Text = "Round Corners:"
        Me.chkRoundCorners.UseVisualStyleBackColor = True
        '
        'chkWidth
        '
        Me.chkWidth.AutoSize = True
        Me.chkWidth.Location = New System.Drawing.Point(24, 25)
        Me.chkWidth.Name = "chkWidth"
        Me.chkWidth.Size = New System.Drawing.Size(83, 17)
        Me.chkWidth.TabIndex = 2
        Me.chkWidth.Text = "Form Width:"
        Me.chkWidth.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(180, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 13)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "pixels"
        '
        'udWidth
        '
        Me.udWidth.Location = New System.Drawing.Point(128, 24)
        Me.udWidth.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.udWidth.Minimum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.udWidth.Name = "udWidth"
        Me.udWidth.Size = New System.Drawing.Size(46, 20)
        Me.udWidth.TabIndex = 8
        Me.udWidth.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'udDropShadowLength
        '
        Me.udDropShadowLength.Location = New System.Drawing.Point(128, 126)
        Me.udDropShadowLength.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.udDropShadowLength.Name = "udDropShadowLength"
        Me.udDropShadowLength.Size = New System.Drawing.Size(46, 20)
        Me.udDropShadowLength.TabIndex = 26
        '
        'chkDropShadow
        '
        Me.chkDropShadow.AutoSize = True
        Me.chkDropShadow.Location = New System.Drawing.Point(24, 127)
        Me.chkDropShadow.Name = "chkDropShadow"
        Me.chkDropShadow.Size = New System.Drawing.Size(91, 17)
        Me.chkDropShadow.TabIndex = 24
        Me.chkDropShadow.Text = "Drop Shadow"
        Me.chkDropShadow.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(180, 128)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "pixels"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.chkTextInGroupColor)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.btnSwitchColors2)
        Me.TabPage2.Controls.Add(Me.txtGroupBackgroundColor)
        Me.TabPage2.Controls.Add(Me.txtFormBorderColor)
        Me.TabPage2.Controls.Add(Me.btnSwitchColors1)
        Me.TabPage2.Controls.Add(Me.chkGroupBackgroundColor)
        Me.TabPage2.Controls.Add(Me.txtTextInGroupColor)
        Me.TabPage2.Controls.Add(Me.txtTextboxBackgroundColor)
        Me.TabPage2.Controls.Add(Me.txtFormBackgroundColor1)
        Me.TabPage2.Controls.Add(Me.txtPageBackgroundColor1)
        Me.TabPage2.Controls.Add(Me.txtPageBackgroundColor2)
        Me.TabPage2.Controls.Add(Me.chkPageBackgroundColor)
        Me.TabPage2.Controls.Add(Me.chkTextboxBackgroundColor)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.chkFormBackgroundColor)
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Controls.Add(Me.txtFormBackgroundColor2)
        Me.TabPage2.Controls.Add(Me.chkFormBorderColor)
        Me.TabPage2.Controls.Add(Me.chkTextboxErrorHighlightBorderColor)
        Me.TabPage2.Controls.Add(Me.txtTextboxErrorHighlightBorderColor)
        Me.TabPage2.Controls.Add(Me.chkTextboxErrorHighlightColor)
        Me.TabPage2.Controls.Add(Me.Label24)
        Me.TabPage2.Controls.Add(Me.Label25)
        Me.TabPage2.Controls.Add(Me.txtTextboxErrorHighlightColor)
        Me.TabPage2.Controls.Add(Me.txtTextboxBorderColor)
        Me.TabPage2.Controls.Add(Me.chkTextboxBorderColor)
        Me.TabPage2.Controls.Add(Me.chkTextColor)
        Me.TabPage2.Controls.Add(Me.txtTextboxTextColor)
        Me.TabPage2.Controls.Add(Me.chkTextboxTextColor)
        Me.TabPage2.Controls.Add(Me.txtTextColor)
        Me.TabPage2.Controls.Add(Me.cpGroupBackgroundColor)
        Me.TabPage2.Controls.Add(Me.cpPageBackgroundColor2)
        Me.TabPage2.Controls.Add(Me.cpPageBackgroundColor1)
        Me.TabPage2.Controls.Add(Me.cpTextInGroupColor)
        Me.TabPage2.Controls.Add(Me.cpTextboxBackgroundColor)
        Me.TabPage2.Controls.Add(Me.cpFormBorderColor)
        Me.TabPage2.Controls.Add(Me.cpFormBackgroundColor1)
        Me.TabPage2.Controls.Add(Me.cpTextboxErrorHighlightBorderColor)
        Me.TabPage2.Controls.Add(Me.cpFormBackgroundColor2)
        Me.TabPage2.Controls.Add(Me.cpTextboxErrorHighlightColor)
        Me.TabPage2.Controls.Add(Me.cpTextboxBorderColor)
        Me.TabPage2.Controls.Add(Me.cpTextColor)
        Me.TabPage2.Controls.Add(Me.cpTextboxTextColor)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(517, 367)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Colors"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(15, 13)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(114, 13)
        Me.Label22.TabIndex = 49
        Me.Label22.Text = "Background Colors"
        '
        'chkTextInGroupColor
        '
        Me.chkTextInGroupColor.AutoSize = True
        Me.chkTextInGroupColor.Location = New System.Drawing.Point(29, 179)
        Me.chkTextInGroupColor.Name = "chkTextInGroupColor"
        Me.chkTextInGroupColor.Size = New System.Drawing.Size(135, 17)
        Me.chkTextInGroupColor.TabIndex = 55
        Me.chkTextInGroupColor.Text = "Labels in sections only:"
        Me.chkTextInGroupColor.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(166, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "HTML Code"
        '
        'btnSwitchColors2
        '
        Me.btnSwitchColors2.Location = New System.Drawing.Point(296, 55)
        Me.btnSwitchColors2.Name = "btnSwitchColors2"
        Me.btnSwitchColors2.Size = New System.Drawing.Size(32, 23)
        Me.btnSwitchColors2.TabIndex = 48
        Me.btnSwitchColors2.Text = "<->"
        Me.ToolTip1.SetToolTip(Me.btnSwitchColors2, "Swap Colors")
        Me.btnSwitchColors2.UseVisualStyleBackColor = True
        '
        'txtGroupBackgroundColor
        '
        Me.txtGroupBackgroundColor.Location = New System.Drawing.Point(169, 82)
        Me.txtGroupBackgroundColor.Name = "txtGroupBackgroundColor"
        Me.txtGroupBackgroundColor.Size = New System.Drawing.Size(81, 20)
        Me.txtGroupBackgroundColor.TabIndex = 38
        '
        'txtFormBorderColor
        '
        Me.txtFormBorderColor.Location = New System.Drawing.Point(169, 246)
        Me.txtFormBorderColor.Name = "txtFormBorderColor"
        Me.txtFormBorderColor.Size = New System.Drawing.Size(81, 20)
        Me.txtFormBorderColor.TabIndex = 58
        '
        'btnSwitchColors1
        '
        Me.btnSwitchColors1.Location = New System.Drawing.Point(296, 30)
        Me.btnSwitchColors1.Name = "btnSwitchColors1"
        Me.btnSwitchColors1.Size = New System.Drawing.Size(32, 23)
        Me.btnSwitchColors1.TabIndex = 47
        Me.btnSwitchColors1.Text = "<->"
        Me.ToolTip1.SetToolTip(Me.btnSwitchColors1, "Swap Colors")
        Me.btnSwitchColors1.UseVisualStyleBackColor = True
        '
        'chkGroupBackgroundColor
        '
        Me.chkGroupBackgroundColor.AutoSize = True
        Me.chkGroupBackgroundColor.Location = New System.Drawing.Point(29, 84)
        Me.chkGroupBackgroundColor.Name = "chkGroupBackgroundColor"
        Me.chkGroupBackgroundColor.Size = New System.Drawing.Size(58, 17)
        Me.chkGroupBackgroundColor.TabIndex = 36
        Me.chkGroupBackgroundColor.Text = "Group:"
        Me.chkGroupBackgroundColor.UseVisualStyleBackColor = True
        '
        'txtTextInGroupColor
        '
        Me.txtTextInGroupColor.Location = New System.Drawing.Point(169, 177)
        Me.txtTextInGroupColor.Name = "txtTextInGroupColor"
        Me.txtTextInGroupColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextInGroupColor.TabIndex = 54
        '
        'txtTextboxBackgroundColor
        '
        Me.txtTextboxBackgroundColor.Location = New System.Drawing.Point(169, 108)
        Me.txtTextboxBackgroundColor.Name = "txtTextboxBackgroundColor"
        Me.txtTextboxBackgroundColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextboxBackgroundColor.TabIndex = 31
        '
        'txtFormBackgroundColor1
        '
        Me.txtFormBackgroundColor1.Location = New System.Drawing.Point(169, 57)
        Me.txtFormBackgroundColor1.Name = "txtFormBackgroundColor1"
        Me.txtFormBackgroundColor1.Size = New System.Drawing.Size(81, 20)
        Me.txtFormBackgroundColor1.TabIndex = 29
        '
        'txtPageBackgroundColor1
        '
        Me.txtPageBackgroundColor1.Location = New System.Drawing.Point(169, 32)
        Me.txtPageBackgroundColor1.Name = "txtPageBackgroundColor1"
        Me.txtPageBackgroundColor1.Size = New System.Drawing.Size(81, 20)
        Me.txtPageBackgroundColor1.TabIndex = 28
        '
        'txtPageBackgroundColor2
        '
        Me.txtPageBackgroundColor2.Location = New System.Drawing.Point(341, 32)
        Me.txtPageBackgroundColor2.Name = "txtPageBackgroundColor2"
        Me.txtPageBackgroundColor2.Size = New System.Drawing.Size(81, 20)
        Me.txtPageBackgroundColor2.TabIndex = 42
        '
        'chkPageBackgroundColor
        '
        Me.chkPageBackgroundColor.AutoSize = True
        Me.chkPageBackgroundColor.Location = New System.Drawing.Point(29, 34)
        Me.chkPageBackgroundColor.Name = "chkPageBackgroundColor"
        Me.chkPageBackgroundColor.Size = New System.Drawing.Size(54, 17)
        Me.chkPageBackgroundColor.TabIndex = 26
        Me.chkPageBackgroundColor.Text = "Page:"
        Me.chkPageBackgroundColor.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Image = CType(resources.GetObject("Label18.Image"), System.Drawing.Image)
        Me.Label18.Location = New System.Drawing.Point(406, 7)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 25)
        Me.Label18.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.Label18, "Second color to create a gradient effect." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " You may type a HTML code directly" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Ex: #FF0000) or press the color" & _
                " picker button.")
        '
        'chkTextboxBackgroundColor
        '
        Me.chkTextboxBackgroundColor.AutoSize = True
        Me.chkTextboxBackgroundColor.Location = New System.Drawing.Point(29, 109)
        Me.chkTextboxBackgroundColor.Name = "chkTextboxBackgroundColor"
        Me.chkTextboxBackgroundColor.Size = New System.Drawing.Size(51, 17)
        Me.chkTextboxBackgroundColor.TabIndex = 16
        Me.chkTextboxBackgroundColor.Text = "Field:"
        Me.chkTextboxBackgroundColor.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(338, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(65, 13)
        Me.Label17.TabIndex = 45
        Me.Label17.Text = "HTML Code"
        '
        'chkFormBackgroundColor
        '
        Me.chkFormBackgroundColor.AutoSize = True
        Me.chkFormBackgroundColor.Location = New System.Drawing.Point(29, 59)
        Me.chkFormBackgroundColor.Name = "chkFormBackgroundColor"
        Me.chkFormBackgroundColor.Size = New System.Drawing.Size(52, 17)
        Me.chkFormBackgroundColor.TabIndex = 13
        Me.chkFormBackgroundColor.Text = "Form:"
        Me.chkFormBackgroundColor.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(15, 133)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(71, 13)
        Me.Label23.TabIndex = 50
        Me.Label23.Text = "Text Colors"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.Location = New System.Drawing.Point(236, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 25)
        Me.Label6.TabIndex = 40
        Me.ToolTip1.SetToolTip(Me.Label6, "You may type a HTML code directly " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Ex: #FF0000) or press the color" & _
                " picker button.")
        '
        'txtFormBackgroundColor2
        '
        Me.txtFormBackgroundColor2.Location = New System.Drawing.Point(341, 57)
        Me.txtFormBackgroundColor2.Name = "txtFormBackgroundColor2"
        Me.txtFormBackgroundColor2.Size = New System.Drawing.Size(81, 20)
        Me.txtFormBackgroundColor2.TabIndex = 44
        '
        'chkFormBorderColor
        '
        Me.chkFormBorderColor.AutoSize = True
        Me.chkFormBorderColor.Location = New System.Drawing.Point(29, 248)
        Me.chkFormBorderColor.Name = "chkFormBorderColor"
        Me.chkFormBorderColor.Size = New System.Drawing.Size(52, 17)
        Me.chkFormBorderColor.TabIndex = 56
        Me.chkFormBorderColor.Text = "Form:"
        Me.chkFormBorderColor.UseVisualStyleBackColor = True
        '
        'chkTextboxErrorHighlightBorderColor
        '
        Me.chkTextboxErrorHighlightBorderColor.AutoSize = True
        Me.chkTextboxErrorHighlightBorderColor.Location = New System.Drawing.Point(29, 339)
        Me.chkTextboxErrorHighlightBorderColor.Name = "chkTextboxErrorHighlightBorderColor"
        Me.chkTextboxErrorHighlightBorderColor.Size = New System.Drawing.Size(85, 17)
        Me.chkTextboxErrorHighlightBorderColor.TabIndex = 22
        Me.chkTextboxErrorHighlightBorderColor.Text = "Field Border:"
        Me.chkTextboxErrorHighlightBorderColor.UseVisualStyleBackColor = True
        '
        'txtTextboxErrorHighlightBorderColor
        '
        Me.txtTextboxErrorHighlightBorderColor.Location = New System.Drawing.Point(169, 337)
        Me.txtTextboxErrorHighlightBorderColor.Name = "txtTextboxErrorHighlightBorderColor"
        Me.txtTextboxErrorHighlightBorderColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextboxErrorHighlightBorderColor.TabIndex = 35
        '
        'chkTextboxErrorHighlightColor
        '
        Me.chkTextboxErrorHighlightColor.AutoSize = True
        Me.chkTextboxErrorHighlightColor.Location = New System.Drawing.Point(29, 316)
        Me.chkTextboxErrorHighlightColor.Name = "chkTextboxErrorHighlightColor"
        Me.chkTextboxErrorHighlightColor.Size = New System.Drawing.Size(112, 17)
        Me.chkTextboxErrorHighlightColor.TabIndex = 20
        Me.chkTextboxErrorHighlightColor.Text = "Field Background:"
        Me.chkTextboxErrorHighlightColor.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(15, 228)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(83, 13)
        Me.Label24.TabIndex = 51
        Me.Label24.Text = "Border Colors"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(15, 296)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(127, 13)
        Me.Label25.TabIndex = 52
        Me.Label25.Text = "Error Highlight Colors"
        '
        'txtTextboxErrorHighlightColor
        '
        Me.txtTextboxErrorHighlightColor.Location = New System.Drawing.Point(169, 314)
        Me.txtTextboxErrorHighlightColor.Name = "txtTextboxErrorHighlightColor"
        Me.txtTextboxErrorHighlightColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextboxErrorHighlightColor.TabIndex = 34
        '
        'txtTextboxBorderColor
        '
        Me.txtTextboxBorderColor.Location = New System.Drawing.Point(169, 271)
        Me.txtTextboxBorderColor.Name = "txtTextboxBorderColor"
        Me.txtTextboxBorderColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextboxBorderColor.TabIndex = 33
        '
        'chkTextboxBorderColor
        '
        Me.chkTextboxBorderColor.AutoSize = True
        Me.chkTextboxBorderColor.Location = New System.Drawing.Point(29, 273)
        Me.chkTextboxBorderColor.Name = "chkTextboxBorderColor"
        Me.chkTextboxBorderColor.Size = New System.Drawing.Size(51, 17)
        Me.chkTextboxBorderColor.TabIndex = 24
        Me.chkTextboxBorderColor.Text = "Field:"
        Me.chkTextboxBorderColor.UseVisualStyleBackColor = True
        '
        'chkTextColor
        '
        Me.chkTextColor.AutoSize = True
        Me.chkTextColor.Location = New System.Drawing.Point(29, 154)
        Me.chkTextColor.Name = "chkTextColor"
        Me.chkTextColor.Size = New System.Drawing.Size(116, 17)
        Me.chkTextColor.TabIndex = 0
        Me.chkTextColor.Text = "Titles, text && labels:"
        Me.chkTextColor.UseVisualStyleBackColor = True
        '
        'txtTextboxTextColor
        '
        Me.txtTextboxTextColor.Location = New System.Drawing.Point(169, 202)
        Me.txtTextboxTextColor.Name = "txtTextboxTextColor"
        Me.txtTextboxTextColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextboxTextColor.TabIndex = 32
        '
        'chkTextboxTextColor
        '
        Me.chkTextboxTextColor.AutoSize = True
        Me.chkTextboxTextColor.Location = New System.Drawing.Point(29, 204)
        Me.chkTextboxTextColor.Name = "chkTextboxTextColor"
        Me.chkTextboxTextColor.Size = New System.Drawing.Size(51, 17)
        Me.chkTextboxTextColor.TabIndex = 18
        Me.chkTextboxTextColor.Text = "Field:"
        Me.chkTextboxTextColor.UseVisualStyleBackColor = True
        '
        'txtTextColor
        '
        Me.txtTextColor.Location = New System.Drawing.Point(169, 152)
        Me.txtTextColor.Name = "txtTextColor"
        Me.txtTextColor.Size = New System.Drawing.Size(81, 20)
        Me.txtTextColor.TabIndex = 30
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
        Me.TabPage3.Size = New System.Drawing.Size(517, 367)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Fonts"
        '
        'chkIntroTextFontSize
        '
        Me.chkIntroTextFontSize.AutoSize = True
        Me.chkIntroTextFontSize.Location = New System.Drawing.Point(19, 106)
        Me.chkIntroTextFontSize.Name = "chkIntroTextFontSize"
        Me.chkIntroTextFontSize.Size = New System.Drawing.Size(105, 17)
        Me.chkIntroTextFontSize.TabIndex = 26
        Me.chkIntroTextFontSize.Text = "Introductory text:"
        Me.chkIntroTextFontSize.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(197, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "pixels"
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
        Me.udIntroTextFontSize.Name = "udIntroTextFontSize"
        Me.udIntroTextFontSize.Size = New System.Drawing.Size(38, 20)
        Me.udIntroTextFontSize.TabIndex = 24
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
        Me.chkFontFamily.Location = New System.Drawing.Point(19, 21)
        Me.chkFontFamily.Name = "chkFontFamily"
        Me.chkFontFamily.Size = New System.Drawing.Size(82, 17)
        Me.chkFontFamily.TabIndex = 19
        Me.chkFontFamily.Text = "Font Family:"
        Me.chkFontFamily.UseVisualStyleBackColor = True
        '
        'chkGroupTitleFontSize
        '
        Me.chkGroupTitleFontSize.AutoSize = True
        Me.chkGroupTitleFontSize.Location = New System.Drawing.Point(19, 190)
        Me.chkGroupTitleFontSize.Name = "chkGroupTitleFontSize"
        Me.chkGroupTitleFontSize.Size = New System.Drawing.Size(77, 17)
        Me.chkGroupTitleFontSize.TabIndex = 23
        Me.chkGroupTitleFontSize.Text = "Group title:"
        Me.chkGroupTitleFontSize.UseVisualStyleBackColor = True
        '
        'chkTitleFontSize
        '
        Me.chkTitleFontSize.AutoSize = True
        Me.chkTitleFontSize.Location = New System.Drawing.Point(19, 78)
        Me.chkTitleFontSize.Name = "chkTitleFontSize"
        Me.chkTitleFontSize.Size = New System.Drawing.Size(49, 17)
        Me.chkTitleFontSize.TabIndex = 16
        Me.chkTitleFontSize.Text = "Title:"
        Me.chkTitleFontSize.UseVisualStyleBackColor = True
        '
        'btnQuickAddGoogleFont
        '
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
        Me.Label4.Location = New System.Drawing.Point(197, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "pixels"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(197, 191)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "pixels"
        '
        'udTitleFontSize
        '
        Me.udTitleFontSize.Location = New System.Drawing.Point(153, 77)
        Me.udTitleFontSize.Name = "udTitleFontSize"
        Me.udTitleFontSize.Size = New System.Drawing.Size(38, 20)
        Me.udTitleFontSize.TabIndex = 5
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Image = CType(resources.GetObject("Label20.Image"), System.Drawing.Image)
        Me.Label20.Location = New System.Drawing.Point(403, 273)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(19, 25)
        Me.Label20.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.Label20, "If you are using Google Fonts," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "enter the URL parameters here " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(ie. the portion of t" & _
                "he URL after " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "http://fonts.googleapis.com/css?)")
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
        Me.udGroupTitleFontSize.Name = "udGroupTitleFontSize"
        Me.udGroupTitleFontSize.Size = New System.Drawing.Size(38, 20)
        Me.udGroupTitleFontSize.TabIndex = 21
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
        Me.chkFieldFontSize.Location = New System.Drawing.Point(19, 162)
        Me.chkFieldFontSize.Name = "chkFieldFontSize"
        Me.chkFieldFontSize.Size = New System.Drawing.Size(51, 17)
        Me.chkFieldFontSize.TabIndex = 18
        Me.chkFieldFontSize.Text = "Field:"
        Me.chkFieldFontSize.UseVisualStyleBackColor = True
        '
        'udLabelFontSize
        '
        Me.udLabelFontSize.Location = New System.Drawing.Point(153, 133)
        Me.udLabelFontSize.Name = "udLabelFontSize"
        Me.udLabelFontSize.Size = New System.Drawing.Size(38, 20)
        Me.udLabelFontSize.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(197, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "pixels"
        '
        'chkLabelFontSize
        '
        Me.chkLabelFontSize.AutoSize = True
        Me.chkLabelFontSize.Location = New System.Drawing.Point(19, 134)
        Me.chkLabelFontSize.Name = "chkLabelFontSize"
        Me.chkLabelFontSize.Size = New System.Drawing.Size(55, 17)
        Me.chkLabelFontSize.TabIndex = 17
        Me.chkLabelFontSize.Text = "Label:"
        Me.chkLabelFontSize.UseVisualStyleBackColor = True
        '
        'udFieldFontSize
        '
        Me.udFieldFontSize.Location = New System.Drawing.Point(153, 161)
        Me.udFieldFontSize.Name = "udFieldFontSize"
        Me.udFieldFontSize.Size = New System.Drawing.Size(38, 20)
        Me.udFieldFontSize.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(197, 163)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "pixels"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.udFieldRoundCornerRadius)
        Me.TabPage5.Controls.Add(Me.Label27)
        Me.TabPage5.Controls.Add(Me.chkFieldRoundCornerRadius)
        Me.TabPage5.Controls.Add(Me.chkFieldPadding)
        Me.TabPage5.Controls.Add(Me.udFieldPadding)
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(517, 367)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Fields"
        '
        'udFieldRoundCornerRadius
        '
        Me.udFieldRoundCornerRadius.Location = New System.Drawing.Point(142, 55)
        Me.udFieldRoundCornerRadius.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.udFieldRoundCornerRadius.Name = "udFieldRoundCornerRadius"
        Me.udFieldRoundCornerRadius.Size = New System.Drawing.Size(46, 20)
        Me.udFieldRoundCornerRadius.TabIndex = 40
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(189, 57)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(33, 13)
        Me.Label27.TabIndex = 39
        Me.Label27.Text = "pixels"
        '
        'chkFieldRoundCornerRadius
        '
        Me.chkFieldRoundCornerRadius.AutoSize = True
        Me.chkFieldRoundCornerRadius.Location = New System.Drawing.Point(29, 56)
        Me.chkFieldRoundCornerRadius.Name = "chkFieldRoundCornerRadius"
        Me.chkFieldRoundCornerRadius.Size = New System.Drawing.Size(100, 17)
        Me.chkFieldRoundCornerRadius.TabIndex = 38
        Me.chkFieldRoundCornerRadius.Text = "Round Corners:"
        Me.chkFieldRoundCornerRadius.UseVisualStyleBackColor = True
        '
        'chkFieldPadding
        '
        Me.chkFieldPadding.AutoSize = True
        Me.chkFieldPadding.Location = New System.Drawing.Point(29, 24)
        Me.chkFieldPadding.Name = "chkFieldPadding"
        Me.chkFieldPadding.Size = New System.Drawing.Size(68, 17)
        Me.chkFieldPadding.TabIndex = 33
        Me.chkFieldPadding.Text = "Padding:"
        Me.chkFieldPadding.UseVisualStyleBackColor = True
        '
        'udFieldPadding
        '
        Me.udFieldPadding.Location = New System.Drawing.Point(142, 23)
        Me.udFieldPadding.Name = "udFieldPadding"
        Me.udFieldPadding.Size = New System.Drawing.Size(46, 20)
        Me.udFieldPadding.TabIndex = 35
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(189, 25)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(33, 13)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "pixels"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.Label28)
        Me.TabPage4.Controls.Add(Me.udCalloutOffsetTowardBottom)
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Controls.Add(Me.udCalloutOffsetTowardRight)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(517, 367)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Call-Outs"
        '
        'udCalloutOffsetTowardBottom
        '
        Me.udCalloutOffsetTowardBottom.Location = New System.Drawing.Point(156, 83)
        Me.udCalloutOffsetTowardBottom.Maximum = New Decimal(New Integer() {1500, 0, 0, 0})
        Me.udCalloutOffsetTowardBottom.Minimum = New Decimal(New Integer() {1500, 0, 0, -2147483648})
        Me.udCalloutOffsetTowardBottom.Name = "udCalloutOffsetTowardBottom"
        Me.udCalloutOffsetTowardBottom.Size = New System.Drawing.Size(46, 20)
        Me.udCalloutOffsetTowardBottom.TabIndex = 24
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(204, 85)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(106, 13)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "px toward the bottom"
        '
        'udCalloutOffsetTowardRight
        '
        Me.udCalloutOffsetTowardRight.Location = New System.Drawing.Point(156, 57)
        Me.udCalloutOffsetTowardRight.Maximum = New Decimal(New Integer() {1500, 0, 0, 0})
        Me.udCalloutOffsetTowardRight.Minimum = New Decimal(New Integer() {1500, 0, 0, -2147483648})
        Me.udCalloutOffsetTowardRight.Name = "udCalloutOffsetTowardRight"
        Me.udCalloutOffsetTowardRight.Size = New System.Drawing.Size(46, 20)
        Me.udCalloutOffsetTowardRight.TabIndex = 22
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(203, 59)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(94, 13)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "px toward the right"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(20, 59)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(113, 13)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "Move pop-up location:"
        '
        'btnRevert
        '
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
        Me.btnCancel.Location = New System.Drawing.Point(543, 89)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(543, 31)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(543, 60)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 6
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(543, 202)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(75, 23)
        Me.btnImport.TabIndex = 7
        Me.btnImport.Text = "Import..."
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(543, 231)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(75, 23)
        Me.btnExport.TabIndex = 8
        Me.btnExport.Text = "Export..."
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnGallery
        '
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
        Me.lnkForm.Location = New System.Drawing.Point(134, 416)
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
        Me.Label8.Location = New System.Drawing.Point(12, 416)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Click to view your form:"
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
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(20, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(446, 31)
        Me.Label28.TabIndex = 25
        Me.Label28.Text = "If you are embedding your form in another page, you might need to adjust the erro" & _
            "r call-outs pop-up location so that they don't get cut off. You can do so below:"
        '
        'cpGroupBackgroundColor
        '
        Me.cpGroupBackgroundColor.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpGroupBackgroundColor.ColorName = "#000000"
        Me.cpGroupBackgroundColor.HTMLColor = "#000000"
        Me.cpGroupBackgroundColor.Location = New System.Drawing.Point(251, 80)
        Me.cpGroupBackgroundColor.Name = "cpGroupBackgroundColor"
        Me.cpGroupBackgroundColor.Size = New System.Drawing.Size(33, 23)
        Me.cpGroupBackgroundColor.TabIndex = 37
        '
        'cpPageBackgroundColor2
        '
        Me.cpPageBackgroundColor2.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpPageBackgroundColor2.ColorName = "#000000"
        Me.cpPageBackgroundColor2.HTMLColor = "#000000"
        Me.cpPageBackgroundColor2.Location = New System.Drawing.Point(423, 27)
        Me.cpPageBackgroundColor2.Name = "cpPageBackgroundColor2"
        Me.cpPageBackgroundColor2.Size = New System.Drawing.Size(33, 23)
        Me.cpPageBackgroundColor2.TabIndex = 41
        '
        'cpPageBackgroundColor1
        '
        Me.cpPageBackgroundColor1.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpPageBackgroundColor1.ColorName = "#000000"
        Me.cpPageBackgroundColor1.HTMLColor = "#000000"
        Me.cpPageBackgroundColor1.Location = New System.Drawing.Point(251, 30)
        Me.cpPageBackgroundColor1.Name = "cpPageBackgroundColor1"
        Me.cpPageBackgroundColor1.Size = New System.Drawing.Size(33, 23)
        Me.cpPageBackgroundColor1.TabIndex = 27
        '
        'cpTextInGroupColor
        '
        Me.cpTextInGroupColor.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpTextInGroupColor.ColorName = "#000000"
        Me.cpTextInGroupColor.HTMLColor = "#000000"
        Me.cpTextInGroupColor.Location = New System.Drawing.Point(251, 175)
        Me.cpTextInGroupColor.Name = "cpTextInGroupColor"
        Me.cpTextInGroupColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextInGroupColor.TabIndex = 53
        '
        'cpTextboxBackgroundColor
        '
        Me.cpTextboxBackgroundColor.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpTextboxBackgroundColor.ColorName = "#000000"
        Me.cpTextboxBackgroundColor.HTMLColor = "#000000"
        Me.cpTextboxBackgroundColor.Location = New System.Drawing.Point(251, 106)
        Me.cpTextboxBackgroundColor.Name = "cpTextboxBackgroundColor"
        Me.cpTextboxBackgroundColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextboxBackgroundColor.TabIndex = 17
        '
        'cpFormBorderColor
        '
        Me.cpFormBorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpFormBorderColor.ColorName = "#000000"
        Me.cpFormBorderColor.HTMLColor = "#000000"
        Me.cpFormBorderColor.Location = New System.Drawing.Point(251, 244)
        Me.cpFormBorderColor.Name = "cpFormBorderColor"
        Me.cpFormBorderColor.Size = New System.Drawing.Size(33, 23)
        Me.cpFormBorderColor.TabIndex = 57
        '
        'cpFormBackgroundColor1
        '
        Me.cpFormBackgroundColor1.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpFormBackgroundColor1.ColorName = "#000000"
        Me.cpFormBackgroundColor1.HTMLColor = "#000000"
        Me.cpFormBackgroundColor1.Location = New System.Drawing.Point(251, 55)
        Me.cpFormBackgroundColor1.Name = "cpFormBackgroundColor1"
        Me.cpFormBackgroundColor1.Size = New System.Drawing.Size(33, 23)
        Me.cpFormBackgroundColor1.TabIndex = 15
        '
        'cpTextboxErrorHighlightBorderColor
        '
        Me.cpTextboxErrorHighlightBorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpTextboxErrorHighlightBorderColor.ColorName = "#FF0000"
        Me.cpTextboxErrorHighlightBorderColor.HTMLColor = "#FF0000"
        Me.cpTextboxErrorHighlightBorderColor.Location = New System.Drawing.Point(251, 335)
        Me.cpTextboxErrorHighlightBorderColor.Name = "cpTextboxErrorHighlightBorderColor"
        Me.cpTextboxErrorHighlightBorderColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextboxErrorHighlightBorderColor.TabIndex = 23
        '
        'cpFormBackgroundColor2
        '
        Me.cpFormBackgroundColor2.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpFormBackgroundColor2.ColorName = "#000000"
        Me.cpFormBackgroundColor2.HTMLColor = "#000000"
        Me.cpFormBackgroundColor2.Location = New System.Drawing.Point(423, 52)
        Me.cpFormBackgroundColor2.Name = "cpFormBackgroundColor2"
        Me.cpFormBackgroundColor2.Size = New System.Drawing.Size(33, 23)
        Me.cpFormBackgroundColor2.TabIndex = 43
        '
        'cpTextboxErrorHighlightColor
        '
        Me.cpTextboxErrorHighlightColor.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.cpTextboxErrorHighlightColor.ColorName = "#FFEEDD"
        Me.cpTextboxErrorHighlightColor.HTMLColor = "#FFEEDD"
        Me.cpTextboxErrorHighlightColor.Location = New System.Drawing.Point(251, 312)
        Me.cpTextboxErrorHighlightColor.Name = "cpTextboxErrorHighlightColor"
        Me.cpTextboxErrorHighlightColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextboxErrorHighlightColor.TabIndex = 21
        '
        'cpTextboxBorderColor
        '
        Me.cpTextboxBorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpTextboxBorderColor.ColorName = "#000000"
        Me.cpTextboxBorderColor.HTMLColor = "#000000"
        Me.cpTextboxBorderColor.Location = New System.Drawing.Point(251, 269)
        Me.cpTextboxBorderColor.Name = "cpTextboxBorderColor"
        Me.cpTextboxBorderColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextboxBorderColor.TabIndex = 25
        '
        'cpTextColor
        '
        Me.cpTextColor.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpTextColor.ColorName = "#000000"
        Me.cpTextColor.HTMLColor = "#000000"
        Me.cpTextColor.Location = New System.Drawing.Point(251, 150)
        Me.cpTextColor.Name = "cpTextColor"
        Me.cpTextColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextColor.TabIndex = 14
        '
        'cpTextboxTextColor
        '
        Me.cpTextboxTextColor.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpTextboxTextColor.ColorName = "#000000"
        Me.cpTextboxTextColor.HTMLColor = "#000000"
        Me.cpTextboxTextColor.Location = New System.Drawing.Point(251, 200)
        Me.cpTextboxTextColor.Name = "cpTextboxTextColor"
        Me.cpTextboxTextColor.Size = New System.Drawing.Size(33, 23)
        Me.cpTextboxTextColor.TabIndex = 19
        '
        'frmEditStyle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(625, 440)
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
        CType(Me.udRoundCornerRadius, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udDropShadowLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.udIntroTextFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udTitleFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udGroupTitleFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udLabelFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udFieldFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.udFieldRoundCornerRadius, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udFieldPadding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.udCalloutOffsetTowardBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udCalloutOffsetTowardRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
