Partial Public Class frmReportSettings
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents txtReportName As System.Windows.Forms.TextBox
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents CboACTFields1 As ActControls.CboACTFields
	Friend WithEvents grpTopLeft As System.Windows.Forms.GroupBox
	Friend WithEvents txtTopLeftRow As System.Windows.Forms.TextBox
	Friend WithEvents txtTopLeftCol As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents chkHeader As System.Windows.Forms.CheckBox
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents cboTables As System.Windows.Forms.ComboBox
	Friend WithEvents SelectComboNotSorted1 As ActControls.SelectComboNotSorted
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
	Friend WithEvents btnOptions1 As System.Windows.Forms.Button
	Friend WithEvents rbBelow1 As System.Windows.Forms.RadioButton
	Friend WithEvents rbAbove1 As System.Windows.Forms.RadioButton
	Friend WithEvents chkTotals1 As System.Windows.Forms.CheckBox
	Friend WithEvents ChkEmptyAfter1 As System.Windows.Forms.CheckBox
	Friend WithEvents chkEmptyBefore1 As System.Windows.Forms.CheckBox
	Friend WithEvents chkBorderBelow1 As System.Windows.Forms.CheckBox
	Friend WithEvents chkNoRepeat1 As System.Windows.Forms.CheckBox
	Friend WithEvents btnBorder1 As System.Windows.Forms.Button
	Friend WithEvents btnTitleFormat1 As System.Windows.Forms.Button
	Friend WithEvents txtTitleCaption1 As System.Windows.Forms.TextBox
	Friend WithEvents chkTitle1 As System.Windows.Forms.CheckBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Friend WithEvents rbDescending1 As System.Windows.Forms.RadioButton
	Friend WithEvents rbAscending1 As System.Windows.Forms.RadioButton
	Friend WithEvents cboSortOrder1 As System.Windows.Forms.ComboBox
	Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
	Friend WithEvents btnOptions2 As System.Windows.Forms.Button
	Friend WithEvents rbBelow2 As System.Windows.Forms.RadioButton
	Friend WithEvents rbAbove2 As System.Windows.Forms.RadioButton
	Friend WithEvents chkTotals2 As System.Windows.Forms.CheckBox
	Friend WithEvents chkEmptyAfter2 As System.Windows.Forms.CheckBox
	Friend WithEvents chkEmptyBefore2 As System.Windows.Forms.CheckBox
	Friend WithEvents chkBorderBelow2 As System.Windows.Forms.CheckBox
	Friend WithEvents chkNoRepeat2 As System.Windows.Forms.CheckBox
	Friend WithEvents btnBorder2 As System.Windows.Forms.Button
	Friend WithEvents btnTitleFormat2 As System.Windows.Forms.Button
	Friend WithEvents txtTitleCaption2 As System.Windows.Forms.TextBox
	Friend WithEvents chkTitle2 As System.Windows.Forms.CheckBox
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
	Friend WithEvents rbDescending2 As System.Windows.Forms.RadioButton
	Friend WithEvents rbAscending2 As System.Windows.Forms.RadioButton
	Friend WithEvents cboSortOrder2 As System.Windows.Forms.ComboBox
	Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
	Friend WithEvents btnOptions3 As System.Windows.Forms.Button
	Friend WithEvents rbBelow3 As System.Windows.Forms.RadioButton
	Friend WithEvents rbAbove3 As System.Windows.Forms.RadioButton
	Friend WithEvents chkTotals3 As System.Windows.Forms.CheckBox
	Friend WithEvents chkEmptyAfter3 As System.Windows.Forms.CheckBox
	Friend WithEvents chkEmptyBefore3 As System.Windows.Forms.CheckBox
	Friend WithEvents chkBorderBelow3 As System.Windows.Forms.CheckBox
	Friend WithEvents chkNoRepeat3 As System.Windows.Forms.CheckBox
	Friend WithEvents btnBorder3 As System.Windows.Forms.Button
	Friend WithEvents btnTitleFormat3 As System.Windows.Forms.Button
	Friend WithEvents txtTitleCaption3 As System.Windows.Forms.TextBox
	Friend WithEvents chkTitle3 As System.Windows.Forms.CheckBox
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
	Friend WithEvents rbDescending3 As System.Windows.Forms.RadioButton
	Friend WithEvents rbAscending3 As System.Windows.Forms.RadioButton
	Friend WithEvents cboSortOrder3 As System.Windows.Forms.ComboBox
	Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
	Friend WithEvents btnOptions4 As System.Windows.Forms.Button
	Friend WithEvents rbBelow4 As System.Windows.Forms.RadioButton
	Friend WithEvents rbAbove4 As System.Windows.Forms.RadioButton
	Friend WithEvents chkTotals4 As System.Windows.Forms.CheckBox
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
	Friend WithEvents gpbTitle1 As System.Windows.Forms.GroupBox
	Friend WithEvents gpbTitle2 As System.Windows.Forms.GroupBox
	Friend WithEvents gpbTitle3 As System.Windows.Forms.GroupBox
	Friend WithEvents gpbSubTotal1 As System.Windows.Forms.GroupBox
	Friend WithEvents gpbSubTotal2 As System.Windows.Forms.GroupBox
	Friend WithEvents gpbSubTotal3 As System.Windows.Forms.GroupBox
	Friend WithEvents gpbSummary As System.Windows.Forms.GroupBox
	Friend WithEvents chkNumberStages As System.Windows.Forms.CheckBox
	Friend WithEvents btnEmpty As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.txtReportName = New System.Windows.Forms.TextBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.btnClose = New System.Windows.Forms.Button()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.CboACTFields1 = New ActControls.CboACTFields()
		Me.grpTopLeft = New System.Windows.Forms.GroupBox()
		Me.txtTopLeftRow = New System.Windows.Forms.TextBox()
		Me.txtTopLeftCol = New System.Windows.Forms.TextBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.chkHeader = New System.Windows.Forms.CheckBox()
		Me.TabPage2 = New System.Windows.Forms.TabPage()
		Me.chkNumberStages = New System.Windows.Forms.CheckBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.cboTables = New System.Windows.Forms.ComboBox()
		Me.SelectComboNotSorted1 = New ActControls.SelectComboNotSorted()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.TabPage4 = New System.Windows.Forms.TabPage()
		Me.gpbSubTotal1 = New System.Windows.Forms.GroupBox()
		Me.btnOptions1 = New System.Windows.Forms.Button()
		Me.rbBelow1 = New System.Windows.Forms.RadioButton()
		Me.rbAbove1 = New System.Windows.Forms.RadioButton()
		Me.chkTotals1 = New System.Windows.Forms.CheckBox()
		Me.gpbTitle1 = New System.Windows.Forms.GroupBox()
		Me.ChkEmptyAfter1 = New System.Windows.Forms.CheckBox()
		Me.chkEmptyBefore1 = New System.Windows.Forms.CheckBox()
		Me.chkBorderBelow1 = New System.Windows.Forms.CheckBox()
		Me.chkNoRepeat1 = New System.Windows.Forms.CheckBox()
		Me.btnBorder1 = New System.Windows.Forms.Button()
		Me.btnTitleFormat1 = New System.Windows.Forms.Button()
		Me.txtTitleCaption1 = New System.Windows.Forms.TextBox()
		Me.chkTitle1 = New System.Windows.Forms.CheckBox()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.GroupBox4 = New System.Windows.Forms.GroupBox()
		Me.rbDescending1 = New System.Windows.Forms.RadioButton()
		Me.rbAscending1 = New System.Windows.Forms.RadioButton()
		Me.cboSortOrder1 = New System.Windows.Forms.ComboBox()
		Me.TabPage5 = New System.Windows.Forms.TabPage()
		Me.gpbSubTotal2 = New System.Windows.Forms.GroupBox()
		Me.btnOptions2 = New System.Windows.Forms.Button()
		Me.rbBelow2 = New System.Windows.Forms.RadioButton()
		Me.rbAbove2 = New System.Windows.Forms.RadioButton()
		Me.chkTotals2 = New System.Windows.Forms.CheckBox()
		Me.gpbTitle2 = New System.Windows.Forms.GroupBox()
		Me.chkEmptyAfter2 = New System.Windows.Forms.CheckBox()
		Me.chkEmptyBefore2 = New System.Windows.Forms.CheckBox()
		Me.chkBorderBelow2 = New System.Windows.Forms.CheckBox()
		Me.chkNoRepeat2 = New System.Windows.Forms.CheckBox()
		Me.btnBorder2 = New System.Windows.Forms.Button()
		Me.btnTitleFormat2 = New System.Windows.Forms.Button()
		Me.txtTitleCaption2 = New System.Windows.Forms.TextBox()
		Me.chkTitle2 = New System.Windows.Forms.CheckBox()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.GroupBox9 = New System.Windows.Forms.GroupBox()
		Me.rbDescending2 = New System.Windows.Forms.RadioButton()
		Me.rbAscending2 = New System.Windows.Forms.RadioButton()
		Me.cboSortOrder2 = New System.Windows.Forms.ComboBox()
		Me.TabPage6 = New System.Windows.Forms.TabPage()
		Me.gpbSubTotal3 = New System.Windows.Forms.GroupBox()
		Me.btnOptions3 = New System.Windows.Forms.Button()
		Me.rbBelow3 = New System.Windows.Forms.RadioButton()
		Me.rbAbove3 = New System.Windows.Forms.RadioButton()
		Me.chkTotals3 = New System.Windows.Forms.CheckBox()
		Me.gpbTitle3 = New System.Windows.Forms.GroupBox()
		Me.chkEmptyAfter3 = New System.Windows.Forms.CheckBox()
		Me.chkEmptyBefore3 = New System.Windows.Forms.CheckBox()
		Me.chkBorderBelow3 = New System.Windows.Forms.CheckBox()
		Me.chkNoRepeat3 = New System.Windows.Forms.CheckBox()
		Me.btnBorder3 = New System.Windows.Forms.Button()
		Me.btnTitleFormat3 = New System.Windows.Forms.Button()
		Me.txtTitleCaption3 = New System.Windows.Forms.TextBox()
		Me.chkTitle3 = New System.Windows.Forms.CheckBox()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.GroupBox12 = New System.Windows.Forms.GroupBox()
		Me.rbDescending3 = New System.Windows.Forms.RadioButton()
		Me.rbAscending3 = New System.Windows.Forms.RadioButton()
		Me.cboSortOrder3 = New System.Windows.Forms.ComboBox()
		Me.TabPage7 = New System.Windows.Forms.TabPage()
		Me.gpbSummary = New System.Windows.Forms.GroupBox()
		Me.btnOptions4 = New System.Windows.Forms.Button()
		Me.rbBelow4 = New System.Windows.Forms.RadioButton()
		Me.rbAbove4 = New System.Windows.Forms.RadioButton()
		Me.chkTotals4 = New System.Windows.Forms.CheckBox()
		Me.TabControl1 = New System.Windows.Forms.TabControl()
		Me.FontDialog1 = New System.Windows.Forms.FontDialog()
		Me.btnEmpty = New System.Windows.Forms.Button()
		Me.TabPage1.SuspendLayout()
		Me.grpTopLeft.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.TabPage4.SuspendLayout()
		Me.gpbSubTotal1.SuspendLayout()
		Me.gpbTitle1.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.TabPage5.SuspendLayout()
		Me.gpbSubTotal2.SuspendLayout()
		Me.gpbTitle2.SuspendLayout()
		Me.GroupBox9.SuspendLayout()
		Me.TabPage6.SuspendLayout()
		Me.gpbSubTotal3.SuspendLayout()
		Me.gpbTitle3.SuspendLayout()
		Me.GroupBox12.SuspendLayout()
		Me.TabPage7.SuspendLayout()
		Me.gpbSummary.SuspendLayout()
		Me.TabControl1.SuspendLayout()
		Me.SuspendLayout()
		'
		'txtReportName
		'
		Me.txtReportName.BackColor = System.Drawing.SystemColors.Info
		Me.txtReportName.Location = New System.Drawing.Point(16, 32)
		Me.txtReportName.Name = "txtReportName"
		Me.txtReportName.ReadOnly = True
		Me.txtReportName.Size = New System.Drawing.Size(320, 20)
		Me.txtReportName.TabIndex = 0
		Me.txtReportName.Text = ""
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(14, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(100, 16)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "Report Name:"
		'
		'btnClose
		'
		Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnClose.Location = New System.Drawing.Point(352, 32)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(75, 22)
		Me.btnClose.TabIndex = 0
		Me.btnClose.Text = "Close"
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.CboACTFields1)
		Me.TabPage1.Controls.Add(Me.grpTopLeft)
		Me.TabPage1.Controls.Add(Me.GroupBox1)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Size = New System.Drawing.Size(424, 286)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "Data"
		'
		'CboACTFields1
		'
		Me.CboACTFields1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CboACTFields1.ItemHeight = 13
		Me.CboACTFields1.Location = New System.Drawing.Point(288, 216)
		Me.CboACTFields1.Name = "CboACTFields1"
		Me.CboACTFields1.ShowAnnualEventFields = True
		Me.CboACTFields1.ShowCalculatedFields = True
		Me.CboACTFields1.ShowCharacterFields = True
		Me.CboACTFields1.ShowCurrencyFields = True
		Me.CboACTFields1.ShowDateFields = True
		Me.CboACTFields1.ShowDateTimeFields = True
		Me.CboACTFields1.ShowDecimalFields = True
		Me.CboACTFields1.ShowDropDownFieldsOnly = False
		Me.CboACTFields1.ShowEMailFields = True
		Me.CboACTFields1.ShowInitialCapsFields = True
		Me.CboACTFields1.ShowLowercaseFields = True
		Me.CboACTFields1.ShowMemoFields = True
		Me.CboACTFields1.ShowNumberFields = True
		Me.CboACTFields1.ShowPhoneFields = True
		Me.CboACTFields1.ShowPictureFields = True
		Me.CboACTFields1.ShowUppercaseFields = True
		Me.CboACTFields1.ShowURLFields = True
		Me.CboACTFields1.ShowYesNoFields = True
		Me.CboACTFields1.Size = New System.Drawing.Size(112, 21)
		Me.CboACTFields1.Sorted = True
		Me.CboACTFields1.TabIndex = 4
		Me.CboACTFields1.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
		Me.CboACTFields1.Visible = False
		'
		'grpTopLeft
		'
		Me.grpTopLeft.Controls.Add(Me.txtTopLeftRow)
		Me.grpTopLeft.Controls.Add(Me.txtTopLeftCol)
		Me.grpTopLeft.Controls.Add(Me.Label4)
		Me.grpTopLeft.Controls.Add(Me.Label3)
		Me.grpTopLeft.Controls.Add(Me.Label2)
		Me.grpTopLeft.Location = New System.Drawing.Point(8, 80)
		Me.grpTopLeft.Name = "grpTopLeft"
		Me.grpTopLeft.Size = New System.Drawing.Size(272, 100)
		Me.grpTopLeft.TabIndex = 3
		Me.grpTopLeft.TabStop = False
		Me.grpTopLeft.Text = "Top left cell:"
		'
		'txtTopLeftRow
		'
		Me.txtTopLeftRow.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtTopLeftRow.Location = New System.Drawing.Point(152, 64)
		Me.txtTopLeftRow.Name = "txtTopLeftRow"
		Me.txtTopLeftRow.Size = New System.Drawing.Size(24, 20)
		Me.txtTopLeftRow.TabIndex = 4
		Me.txtTopLeftRow.Text = ""
		Me.txtTopLeftRow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txtTopLeftCol
		'
		Me.txtTopLeftCol.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtTopLeftCol.Location = New System.Drawing.Point(56, 64)
		Me.txtTopLeftCol.Name = "txtTopLeftCol"
		Me.txtTopLeftCol.Size = New System.Drawing.Size(24, 20)
		Me.txtTopLeftCol.TabIndex = 3
		Me.txtTopLeftCol.Text = ""
		Me.txtTopLeftCol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label4
		'
		Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label4.Location = New System.Drawing.Point(120, 67)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(32, 16)
		Me.Label4.TabIndex = 2
		Me.Label4.Text = "Row:"
		'
		'Label3
		'
		Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label3.Location = New System.Drawing.Point(8, 67)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(48, 16)
		Me.Label3.TabIndex = 1
		Me.Label3.Text = "Column:"
		'
		'Label2
		'
		Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label2.Location = New System.Drawing.Point(8, 24)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(256, 32)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "You can define where you want the data imported in your Excel spreadsheet."
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.chkHeader)
		Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(272, 64)
		Me.GroupBox1.TabIndex = 2
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Header"
		'
		'chkHeader
		'
		Me.chkHeader.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkHeader.Location = New System.Drawing.Point(8, 24)
		Me.chkHeader.Name = "chkHeader"
		Me.chkHeader.Size = New System.Drawing.Size(232, 24)
		Me.chkHeader.TabIndex = 0
		Me.chkHeader.Text = "Use field names for top row of data range"
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.btnEmpty)
		Me.TabPage2.Controls.Add(Me.chkNumberStages)
		Me.TabPage2.Controls.Add(Me.Label6)
		Me.TabPage2.Controls.Add(Me.cboTables)
		Me.TabPage2.Controls.Add(Me.SelectComboNotSorted1)
		Me.TabPage2.Controls.Add(Me.Label5)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Size = New System.Drawing.Size(424, 286)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "Fields"
		'
		'chkNumberStages
		'
		Me.chkNumberStages.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkNumberStages.Location = New System.Drawing.Point(24, 240)
		Me.chkNumberStages.Name = "chkNumberStages"
		Me.chkNumberStages.Size = New System.Drawing.Size(168, 24)
		Me.chkNumberStages.TabIndex = 4
		Me.chkNumberStages.Text = "Include number with Stage"
		'
		'Label6
		'
		Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label6.Location = New System.Drawing.Point(194, 40)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(152, 16)
		Me.Label6.TabIndex = 3
		Me.Label6.Text = "Fields included in the report:"
		'
		'cboTables
		'
		Me.cboTables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTables.ItemHeight = 13
		Me.cboTables.Location = New System.Drawing.Point(24, 32)
		Me.cboTables.Name = "cboTables"
		Me.cboTables.Size = New System.Drawing.Size(126, 21)
		Me.cboTables.TabIndex = 2
		'
		'SelectComboNotSorted1
		'
		Me.SelectComboNotSorted1.Location = New System.Drawing.Point(24, 56)
		Me.SelectComboNotSorted1.Name = "SelectComboNotSorted1"
		Me.SelectComboNotSorted1.Size = New System.Drawing.Size(336, 176)
		Me.SelectComboNotSorted1.TabIndex = 1
		'
		'Label5
		'
		Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label5.Location = New System.Drawing.Point(24, 16)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(112, 16)
		Me.Label5.TabIndex = 0
		Me.Label5.Text = "Fields not included:"
		'
		'TabPage4
		'
		Me.TabPage4.Controls.Add(Me.gpbSubTotal1)
		Me.TabPage4.Controls.Add(Me.gpbTitle1)
		Me.TabPage4.Controls.Add(Me.GroupBox4)
		Me.TabPage4.Location = New System.Drawing.Point(4, 22)
		Me.TabPage4.Name = "TabPage4"
		Me.TabPage4.Size = New System.Drawing.Size(424, 286)
		Me.TabPage4.TabIndex = 3
		Me.TabPage4.Text = "1st Section"
		'
		'gpbSubTotal1
		'
		Me.gpbSubTotal1.Controls.Add(Me.btnOptions1)
		Me.gpbSubTotal1.Controls.Add(Me.rbBelow1)
		Me.gpbSubTotal1.Controls.Add(Me.rbAbove1)
		Me.gpbSubTotal1.Controls.Add(Me.chkTotals1)
		Me.gpbSubTotal1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.gpbSubTotal1.Location = New System.Drawing.Point(8, 208)
		Me.gpbSubTotal1.Name = "gpbSubTotal1"
		Me.gpbSubTotal1.Size = New System.Drawing.Size(408, 72)
		Me.gpbSubTotal1.TabIndex = 2
		Me.gpbSubTotal1.TabStop = False
		'
		'btnOptions1
		'
		Me.btnOptions1.Enabled = False
		Me.btnOptions1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnOptions1.Location = New System.Drawing.Point(304, 32)
		Me.btnOptions1.Name = "btnOptions1"
		Me.btnOptions1.TabIndex = 4
		Me.btnOptions1.Tag = "Total1"
		Me.btnOptions1.Text = "Options..."
		'
		'rbBelow1
		'
		Me.rbBelow1.Enabled = False
		Me.rbBelow1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbBelow1.Location = New System.Drawing.Point(24, 40)
		Me.rbBelow1.Name = "rbBelow1"
		Me.rbBelow1.Size = New System.Drawing.Size(136, 16)
		Me.rbBelow1.TabIndex = 3
		Me.rbBelow1.Tag = "Total1"
		Me.rbBelow1.Text = "Below the section"
		'
		'rbAbove1
		'
		Me.rbAbove1.Enabled = False
		Me.rbAbove1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbAbove1.Location = New System.Drawing.Point(24, 24)
		Me.rbAbove1.Name = "rbAbove1"
		Me.rbAbove1.Size = New System.Drawing.Size(256, 16)
		Me.rbAbove1.TabIndex = 2
		Me.rbAbove1.Tag = "IfTotal1"
		Me.rbAbove1.Text = "Above the section (not compatible with a title)"
		'
		'chkTotals1
		'
		Me.chkTotals1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkTotals1.Location = New System.Drawing.Point(12, 0)
		Me.chkTotals1.Name = "chkTotals1"
		Me.chkTotals1.Size = New System.Drawing.Size(196, 16)
		Me.chkTotals1.TabIndex = 1
		Me.chkTotals1.Text = "Create a sub-total for this section"
		'
		'gpbTitle1
		'
		Me.gpbTitle1.Controls.Add(Me.ChkEmptyAfter1)
		Me.gpbTitle1.Controls.Add(Me.chkEmptyBefore1)
		Me.gpbTitle1.Controls.Add(Me.chkBorderBelow1)
		Me.gpbTitle1.Controls.Add(Me.chkNoRepeat1)
		Me.gpbTitle1.Controls.Add(Me.btnBorder1)
		Me.gpbTitle1.Controls.Add(Me.btnTitleFormat1)
		Me.gpbTitle1.Controls.Add(Me.txtTitleCaption1)
		Me.gpbTitle1.Controls.Add(Me.chkTitle1)
		Me.gpbTitle1.Controls.Add(Me.Label13)
		Me.gpbTitle1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.gpbTitle1.Location = New System.Drawing.Point(8, 96)
		Me.gpbTitle1.Name = "gpbTitle1"
		Me.gpbTitle1.Size = New System.Drawing.Size(408, 100)
		Me.gpbTitle1.TabIndex = 1
		Me.gpbTitle1.TabStop = False
		'
		'ChkEmptyAfter1
		'
		Me.ChkEmptyAfter1.Enabled = False
		Me.ChkEmptyAfter1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ChkEmptyAfter1.Location = New System.Drawing.Point(232, 72)
		Me.ChkEmptyAfter1.Name = "ChkEmptyAfter1"
		Me.ChkEmptyAfter1.Size = New System.Drawing.Size(136, 16)
		Me.ChkEmptyAfter1.TabIndex = 9
		Me.ChkEmptyAfter1.Tag = "Title1"
		Me.ChkEmptyAfter1.Text = "Empty line after title"
		'
		'chkEmptyBefore1
		'
		Me.chkEmptyBefore1.Enabled = False
		Me.chkEmptyBefore1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkEmptyBefore1.Location = New System.Drawing.Point(232, 56)
		Me.chkEmptyBefore1.Name = "chkEmptyBefore1"
		Me.chkEmptyBefore1.Size = New System.Drawing.Size(160, 16)
		Me.chkEmptyBefore1.TabIndex = 8
		Me.chkEmptyBefore1.Tag = "Title1"
		Me.chkEmptyBefore1.Text = "Empty line before title"
		'
		'chkBorderBelow1
		'
		Me.chkBorderBelow1.Enabled = False
		Me.chkBorderBelow1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkBorderBelow1.Location = New System.Drawing.Point(24, 72)
		Me.chkBorderBelow1.Name = "chkBorderBelow1"
		Me.chkBorderBelow1.Size = New System.Drawing.Size(184, 16)
		Me.chkBorderBelow1.TabIndex = 7
		Me.chkBorderBelow1.Tag = "Title1"
		Me.chkBorderBelow1.Text = "Add a border below the title row"
		'
		'chkNoRepeat1
		'
		Me.chkNoRepeat1.Enabled = False
		Me.chkNoRepeat1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkNoRepeat1.Location = New System.Drawing.Point(24, 56)
		Me.chkNoRepeat1.Name = "chkNoRepeat1"
		Me.chkNoRepeat1.Size = New System.Drawing.Size(184, 16)
		Me.chkNoRepeat1.TabIndex = 6
		Me.chkNoRepeat1.Tag = "Title1"
		Me.chkNoRepeat1.Text = "Do not repeat value in section"
		'
		'btnBorder1
		'
		Me.btnBorder1.Enabled = False
		Me.btnBorder1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnBorder1.Location = New System.Drawing.Point(320, 24)
		Me.btnBorder1.Name = "btnBorder1"
		Me.btnBorder1.TabIndex = 5
		Me.btnBorder1.Tag = "Title1"
		Me.btnBorder1.Text = "Border..."
		'
		'btnTitleFormat1
		'
		Me.btnTitleFormat1.Enabled = False
		Me.btnTitleFormat1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnTitleFormat1.Location = New System.Drawing.Point(232, 24)
		Me.btnTitleFormat1.Name = "btnTitleFormat1"
		Me.btnTitleFormat1.TabIndex = 4
		Me.btnTitleFormat1.Tag = "Title1"
		Me.btnTitleFormat1.Text = "Font..."
		'
		'txtTitleCaption1
		'
		Me.txtTitleCaption1.Enabled = False
		Me.txtTitleCaption1.Location = New System.Drawing.Point(80, 24)
		Me.txtTitleCaption1.Name = "txtTitleCaption1"
		Me.txtTitleCaption1.Size = New System.Drawing.Size(120, 20)
		Me.txtTitleCaption1.TabIndex = 3
		Me.txtTitleCaption1.Tag = "Title1"
		Me.txtTitleCaption1.Text = ""
		'
		'chkTitle1
		'
		Me.chkTitle1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkTitle1.Location = New System.Drawing.Point(12, 0)
		Me.chkTitle1.Name = "chkTitle1"
		Me.chkTitle1.Size = New System.Drawing.Size(172, 16)
		Me.chkTitle1.TabIndex = 0
		Me.chkTitle1.Text = "Add a title above this section"
		'
		'Label13
		'
		Me.Label13.Enabled = False
		Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label13.Location = New System.Drawing.Point(16, 28)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(48, 16)
		Me.Label13.TabIndex = 2
		Me.Label13.Tag = "Title1"
		Me.Label13.Text = "Caption:"
		'
		'GroupBox4
		'
		Me.GroupBox4.Controls.Add(Me.rbDescending1)
		Me.GroupBox4.Controls.Add(Me.rbAscending1)
		Me.GroupBox4.Controls.Add(Me.cboSortOrder1)
		Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox4.Location = New System.Drawing.Point(8, 8)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Size = New System.Drawing.Size(344, 80)
		Me.GroupBox4.TabIndex = 0
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "Field and sort for this section:"
		'
		'rbDescending1
		'
		Me.rbDescending1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbDescending1.Location = New System.Drawing.Point(120, 48)
		Me.rbDescending1.Name = "rbDescending1"
		Me.rbDescending1.TabIndex = 2
		Me.rbDescending1.Text = "Descending"
		'
		'rbAscending1
		'
		Me.rbAscending1.Checked = True
		Me.rbAscending1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbAscending1.Location = New System.Drawing.Point(16, 48)
		Me.rbAscending1.Name = "rbAscending1"
		Me.rbAscending1.TabIndex = 1
		Me.rbAscending1.TabStop = True
		Me.rbAscending1.Text = "Ascending"
		'
		'cboSortOrder1
		'
		Me.cboSortOrder1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSortOrder1.Location = New System.Drawing.Point(16, 24)
		Me.cboSortOrder1.Name = "cboSortOrder1"
		Me.cboSortOrder1.Size = New System.Drawing.Size(184, 21)
		Me.cboSortOrder1.TabIndex = 0
		'
		'TabPage5
		'
		Me.TabPage5.Controls.Add(Me.gpbSubTotal2)
		Me.TabPage5.Controls.Add(Me.gpbTitle2)
		Me.TabPage5.Controls.Add(Me.GroupBox9)
		Me.TabPage5.Location = New System.Drawing.Point(4, 22)
		Me.TabPage5.Name = "TabPage5"
		Me.TabPage5.Size = New System.Drawing.Size(424, 286)
		Me.TabPage5.TabIndex = 4
		Me.TabPage5.Text = "2nd Section"
		'
		'gpbSubTotal2
		'
		Me.gpbSubTotal2.Controls.Add(Me.btnOptions2)
		Me.gpbSubTotal2.Controls.Add(Me.rbBelow2)
		Me.gpbSubTotal2.Controls.Add(Me.rbAbove2)
		Me.gpbSubTotal2.Controls.Add(Me.chkTotals2)
		Me.gpbSubTotal2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.gpbSubTotal2.Location = New System.Drawing.Point(8, 208)
		Me.gpbSubTotal2.Name = "gpbSubTotal2"
		Me.gpbSubTotal2.Size = New System.Drawing.Size(408, 72)
		Me.gpbSubTotal2.TabIndex = 5
		Me.gpbSubTotal2.TabStop = False
		'
		'btnOptions2
		'
		Me.btnOptions2.Enabled = False
		Me.btnOptions2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnOptions2.Location = New System.Drawing.Point(304, 32)
		Me.btnOptions2.Name = "btnOptions2"
		Me.btnOptions2.TabIndex = 4
		Me.btnOptions2.Tag = "Total2"
		Me.btnOptions2.Text = "Options..."
		'
		'rbBelow2
		'
		Me.rbBelow2.Enabled = False
		Me.rbBelow2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbBelow2.Location = New System.Drawing.Point(24, 40)
		Me.rbBelow2.Name = "rbBelow2"
		Me.rbBelow2.Size = New System.Drawing.Size(136, 16)
		Me.rbBelow2.TabIndex = 3
		Me.rbBelow2.Tag = "Total2"
		Me.rbBelow2.Text = "Below the section"
		'
		'rbAbove2
		'
		Me.rbAbove2.Enabled = False
		Me.rbAbove2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbAbove2.Location = New System.Drawing.Point(24, 24)
		Me.rbAbove2.Name = "rbAbove2"
		Me.rbAbove2.Size = New System.Drawing.Size(256, 16)
		Me.rbAbove2.TabIndex = 2
		Me.rbAbove2.Tag = "IfTotal2"
		Me.rbAbove2.Text = "Above the section (not compatible with a title)"
		'
		'chkTotals2
		'
		Me.chkTotals2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkTotals2.Location = New System.Drawing.Point(12, 0)
		Me.chkTotals2.Name = "chkTotals2"
		Me.chkTotals2.Size = New System.Drawing.Size(196, 16)
		Me.chkTotals2.TabIndex = 1
		Me.chkTotals2.Text = "Create a sub-total for this section"
		'
		'gpbTitle2
		'
		Me.gpbTitle2.Controls.Add(Me.chkEmptyAfter2)
		Me.gpbTitle2.Controls.Add(Me.chkEmptyBefore2)
		Me.gpbTitle2.Controls.Add(Me.chkBorderBelow2)
		Me.gpbTitle2.Controls.Add(Me.chkNoRepeat2)
		Me.gpbTitle2.Controls.Add(Me.btnBorder2)
		Me.gpbTitle2.Controls.Add(Me.btnTitleFormat2)
		Me.gpbTitle2.Controls.Add(Me.txtTitleCaption2)
		Me.gpbTitle2.Controls.Add(Me.chkTitle2)
		Me.gpbTitle2.Controls.Add(Me.Label14)
		Me.gpbTitle2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.gpbTitle2.Location = New System.Drawing.Point(8, 96)
		Me.gpbTitle2.Name = "gpbTitle2"
		Me.gpbTitle2.Size = New System.Drawing.Size(408, 100)
		Me.gpbTitle2.TabIndex = 4
		Me.gpbTitle2.TabStop = False
		'
		'chkEmptyAfter2
		'
		Me.chkEmptyAfter2.Enabled = False
		Me.chkEmptyAfter2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkEmptyAfter2.Location = New System.Drawing.Point(232, 72)
		Me.chkEmptyAfter2.Name = "chkEmptyAfter2"
		Me.chkEmptyAfter2.Size = New System.Drawing.Size(136, 16)
		Me.chkEmptyAfter2.TabIndex = 9
		Me.chkEmptyAfter2.Tag = "Title2"
		Me.chkEmptyAfter2.Text = "Empty line after title"
		'
		'chkEmptyBefore2
		'
		Me.chkEmptyBefore2.Enabled = False
		Me.chkEmptyBefore2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkEmptyBefore2.Location = New System.Drawing.Point(232, 56)
		Me.chkEmptyBefore2.Name = "chkEmptyBefore2"
		Me.chkEmptyBefore2.Size = New System.Drawing.Size(160, 16)
		Me.chkEmptyBefore2.TabIndex = 8
		Me.chkEmptyBefore2.Tag = "Title2"
		Me.chkEmptyBefore2.Text = "Empty line before title"
		'
		'chkBorderBelow2
		'
		Me.chkBorderBelow2.Enabled = False
		Me.chkBorderBelow2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkBorderBelow2.Location = New System.Drawing.Point(24, 72)
		Me.chkBorderBelow2.Name = "chkBorderBelow2"
		Me.chkBorderBelow2.Size = New System.Drawing.Size(184, 16)
		Me.chkBorderBelow2.TabIndex = 7
		Me.chkBorderBelow2.Tag = "Title2"
		Me.chkBorderBelow2.Text = "Add a border below the title row"
		'
		'chkNoRepeat2
		'
		Me.chkNoRepeat2.Enabled = False
		Me.chkNoRepeat2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkNoRepeat2.Location = New System.Drawing.Point(24, 56)
		Me.chkNoRepeat2.Name = "chkNoRepeat2"
		Me.chkNoRepeat2.Size = New System.Drawing.Size(184, 16)
		Me.chkNoRepeat2.TabIndex = 6
		Me.chkNoRepeat2.Tag = "Title2"
		Me.chkNoRepeat2.Text = "Do not repeat value in section"
		'
		'btnBorder2
		'
		Me.btnBorder2.Enabled = False
		Me.btnBorder2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnBorder2.Location = New System.Drawing.Point(320, 24)
		Me.btnBorder2.Name = "btnBorder2"
		Me.btnBorder2.TabIndex = 5
		Me.btnBorder2.Tag = "Title2"
		Me.btnBorder2.Text = "Border..."
		'
		'btnTitleFormat2
		'
		Me.btnTitleFormat2.Enabled = False
		Me.btnTitleFormat2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnTitleFormat2.Location = New System.Drawing.Point(232, 24)
		Me.btnTitleFormat2.Name = "btnTitleFormat2"
		Me.btnTitleFormat2.TabIndex = 4
		Me.btnTitleFormat2.Tag = "Title2"
		Me.btnTitleFormat2.Text = "Font..."
		'
		'txtTitleCaption2
		'
		Me.txtTitleCaption2.Enabled = False
		Me.txtTitleCaption2.Location = New System.Drawing.Point(80, 24)
		Me.txtTitleCaption2.Name = "txtTitleCaption2"
		Me.txtTitleCaption2.Size = New System.Drawing.Size(120, 20)
		Me.txtTitleCaption2.TabIndex = 3
		Me.txtTitleCaption2.Tag = "Title2"
		Me.txtTitleCaption2.Text = ""
		'
		'chkTitle2
		'
		Me.chkTitle2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkTitle2.Location = New System.Drawing.Point(12, 0)
		Me.chkTitle2.Name = "chkTitle2"
		Me.chkTitle2.Size = New System.Drawing.Size(172, 16)
		Me.chkTitle2.TabIndex = 0
		Me.chkTitle2.Text = "Add a title above this section"
		'
		'Label14
		'
		Me.Label14.Enabled = False
		Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label14.Location = New System.Drawing.Point(16, 28)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(48, 16)
		Me.Label14.TabIndex = 2
		Me.Label14.Tag = "Title2"
		Me.Label14.Text = "Caption:"
		'
		'GroupBox9
		'
		Me.GroupBox9.Controls.Add(Me.rbDescending2)
		Me.GroupBox9.Controls.Add(Me.rbAscending2)
		Me.GroupBox9.Controls.Add(Me.cboSortOrder2)
		Me.GroupBox9.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox9.Location = New System.Drawing.Point(8, 8)
		Me.GroupBox9.Name = "GroupBox9"
		Me.GroupBox9.Size = New System.Drawing.Size(344, 80)
		Me.GroupBox9.TabIndex = 3
		Me.GroupBox9.TabStop = False
		Me.GroupBox9.Text = "Field and sort for this section:"
		'
		'rbDescending2
		'
		Me.rbDescending2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbDescending2.Location = New System.Drawing.Point(120, 48)
		Me.rbDescending2.Name = "rbDescending2"
		Me.rbDescending2.TabIndex = 2
		Me.rbDescending2.Text = "Descending"
		'
		'rbAscending2
		'
		Me.rbAscending2.Checked = True
		Me.rbAscending2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbAscending2.Location = New System.Drawing.Point(16, 48)
		Me.rbAscending2.Name = "rbAscending2"
		Me.rbAscending2.TabIndex = 1
		Me.rbAscending2.TabStop = True
		Me.rbAscending2.Text = "Ascending"
		'
		'cboSortOrder2
		'
		Me.cboSortOrder2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSortOrder2.Location = New System.Drawing.Point(16, 24)
		Me.cboSortOrder2.Name = "cboSortOrder2"
		Me.cboSortOrder2.Size = New System.Drawing.Size(184, 21)
		Me.cboSortOrder2.TabIndex = 0
		'
		'TabPage6
		'
		Me.TabPage6.Controls.Add(Me.gpbSubTotal3)
		Me.TabPage6.Controls.Add(Me.gpbTitle3)
		Me.TabPage6.Controls.Add(Me.GroupBox12)
		Me.TabPage6.Location = New System.Drawing.Point(4, 22)
		Me.TabPage6.Name = "TabPage6"
		Me.TabPage6.Size = New System.Drawing.Size(424, 286)
		Me.TabPage6.TabIndex = 5
		Me.TabPage6.Text = "3rd Section"
		'
		'gpbSubTotal3
		'
		Me.gpbSubTotal3.Controls.Add(Me.btnOptions3)
		Me.gpbSubTotal3.Controls.Add(Me.rbBelow3)
		Me.gpbSubTotal3.Controls.Add(Me.rbAbove3)
		Me.gpbSubTotal3.Controls.Add(Me.chkTotals3)
		Me.gpbSubTotal3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.gpbSubTotal3.Location = New System.Drawing.Point(8, 208)
		Me.gpbSubTotal3.Name = "gpbSubTotal3"
		Me.gpbSubTotal3.Size = New System.Drawing.Size(408, 72)
		Me.gpbSubTotal3.TabIndex = 8
		Me.gpbSubTotal3.TabStop = False
		'
		'btnOptions3
		'
		Me.btnOptions3.Enabled = False
		Me.btnOptions3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnOptions3.Location = New System.Drawing.Point(304, 32)
		Me.btnOptions3.Name = "btnOptions3"
		Me.btnOptions3.TabIndex = 4
		Me.btnOptions3.Tag = "Total3"
		Me.btnOptions3.Text = "Options..."
		'
		'rbBelow3
		'
		Me.rbBelow3.Enabled = False
		Me.rbBelow3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbBelow3.Location = New System.Drawing.Point(24, 40)
		Me.rbBelow3.Name = "rbBelow3"
		Me.rbBelow3.Size = New System.Drawing.Size(136, 16)
		Me.rbBelow3.TabIndex = 3
		Me.rbBelow3.Tag = "Total3"
		Me.rbBelow3.Text = "Below the section"
		'
		'rbAbove3
		'
		Me.rbAbove3.Enabled = False
		Me.rbAbove3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbAbove3.Location = New System.Drawing.Point(24, 24)
		Me.rbAbove3.Name = "rbAbove3"
		Me.rbAbove3.Size = New System.Drawing.Size(256, 16)
		Me.rbAbove3.TabIndex = 2
		Me.rbAbove3.Tag = "IfTotal3"
		Me.rbAbove3.Text = "Above the section (not compatible with a title)"
		'
		'chkTotals3
		'
		Me.chkTotals3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkTotals3.Location = New System.Drawing.Point(12, 0)
		Me.chkTotals3.Name = "chkTotals3"
		Me.chkTotals3.Size = New System.Drawing.Size(196, 16)
		Me.chkTotals3.TabIndex = 1
		Me.chkTotals3.Text = "Create a sub-total for this section"
		'
		'gpbTitle3
		'
		Me.gpbTitle3.Controls.Add(Me.chkEmptyAfter3)
		Me.gpbTitle3.Controls.Add(Me.chkEmptyBefore3)
		Me.gpbTitle3.Controls.Add(Me.chkBorderBelow3)
		Me.gpbTitle3.Controls.Add(Me.chkNoRepeat3)
		Me.gpbTitle3.Controls.Add(Me.btnBorder3)
		Me.gpbTitle3.Controls.Add(Me.btnTitleFormat3)
		Me.gpbTitle3.Controls.Add(Me.txtTitleCaption3)
		Me.gpbTitle3.Controls.Add(Me.chkTitle3)
		Me.gpbTitle3.Controls.Add(Me.Label15)
		Me.gpbTitle3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.gpbTitle3.Location = New System.Drawing.Point(8, 96)
		Me.gpbTitle3.Name = "gpbTitle3"
		Me.gpbTitle3.Size = New System.Drawing.Size(408, 100)
		Me.gpbTitle3.TabIndex = 7
		Me.gpbTitle3.TabStop = False
		'
		'chkEmptyAfter3
		'
		Me.chkEmptyAfter3.Enabled = False
		Me.chkEmptyAfter3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkEmptyAfter3.Location = New System.Drawing.Point(232, 72)
		Me.chkEmptyAfter3.Name = "chkEmptyAfter3"
		Me.chkEmptyAfter3.Size = New System.Drawing.Size(136, 16)
		Me.chkEmptyAfter3.TabIndex = 9
		Me.chkEmptyAfter3.Tag = "Title3"
		Me.chkEmptyAfter3.Text = "Empty line after title"
		'
		'chkEmptyBefore3
		'
		Me.chkEmptyBefore3.Enabled = False
		Me.chkEmptyBefore3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkEmptyBefore3.Location = New System.Drawing.Point(232, 56)
		Me.chkEmptyBefore3.Name = "chkEmptyBefore3"
		Me.chkEmptyBefore3.Size = New System.Drawing.Size(160, 16)
		Me.chkEmptyBefore3.TabIndex = 8
		Me.chkEmptyBefore3.Tag = "Title3"
		Me.chkEmptyBefore3.Text = "Empty line before title"
		'
		'chkBorderBelow3
		'
		Me.chkBorderBelow3.Enabled = False
		Me.chkBorderBelow3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkBorderBelow3.Location = New System.Drawing.Point(24, 72)
		Me.chkBorderBelow3.Name = "chkBorderBelow3"
		Me.chkBorderBelow3.Size = New System.Drawing.Size(184, 16)
		Me.chkBorderBelow3.TabIndex = 7
		Me.chkBorderBelow3.Tag = "Title3"
		Me.chkBorderBelow3.Text = "Add a border below the title row"
		'
		'chkNoRepeat3
		'
		Me.chkNoRepeat3.Enabled = False
		Me.chkNoRepeat3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkNoRepeat3.Location = New System.Drawing.Point(24, 56)
		Me.chkNoRepeat3.Name = "chkNoRepeat3"
		Me.chkNoRepeat3.Size = New System.Drawing.Size(184, 16)
		Me.chkNoRepeat3.TabIndex = 6
		Me.chkNoRepeat3.Tag = "Title3"
		Me.chkNoRepeat3.Text = "Do not repeat value in section"
		'
		'btnBorder3
		'
		Me.btnBorder3.Enabled = False
		Me.btnBorder3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnBorder3.Location = New System.Drawing.Point(320, 24)
		Me.btnBorder3.Name = "btnBorder3"
		Me.btnBorder3.TabIndex = 5
		Me.btnBorder3.Tag = "Title3"
		Me.btnBorder3.Text = "Border..."
		'
		'btnTitleFormat3
		'
		Me.btnTitleFormat3.Enabled = False
		Me.btnTitleFormat3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnTitleFormat3.Location = New System.Drawing.Point(232, 24)
		Me.btnTitleFormat3.Name = "btnTitleFormat3"
		Me.btnTitleFormat3.TabIndex = 4
		Me.btnTitleFormat3.Tag = "Title3"
		Me.btnTitleFormat3.Text = "Font..."
		'
		'txtTitleCaption3
		'
		Me.txtTitleCaption3.Enabled = False
		Me.txtTitleCaption3.Location = New System.Drawing.Point(80, 24)
		Me.txtTitleCaption3.Name = "txtTitleCaption3"
		Me.txtTitleCaption3.Size = New System.Drawing.Size(120, 20)
		Me.txtTitleCaption3.TabIndex = 3
		Me.txtTitleCaption3.Tag = "Title3"
		Me.txtTitleCaption3.Text = ""
		'
		'chkTitle3
		'
		Me.chkTitle3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkTitle3.Location = New System.Drawing.Point(12, 0)
		Me.chkTitle3.Name = "chkTitle3"
		Me.chkTitle3.Size = New System.Drawing.Size(172, 16)
		Me.chkTitle3.TabIndex = 0
		Me.chkTitle3.Text = "Add a title above this section"
		'
		'Label15
		'
		Me.Label15.Enabled = False
		Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label15.Location = New System.Drawing.Point(16, 28)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(48, 16)
		Me.Label15.TabIndex = 2
		Me.Label15.Tag = "Title3"
		Me.Label15.Text = "Caption:"
		'
		'GroupBox12
		'
		Me.GroupBox12.Controls.Add(Me.rbDescending3)
		Me.GroupBox12.Controls.Add(Me.rbAscending3)
		Me.GroupBox12.Controls.Add(Me.cboSortOrder3)
		Me.GroupBox12.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox12.Location = New System.Drawing.Point(8, 8)
		Me.GroupBox12.Name = "GroupBox12"
		Me.GroupBox12.Size = New System.Drawing.Size(344, 80)
		Me.GroupBox12.TabIndex = 6
		Me.GroupBox12.TabStop = False
		Me.GroupBox12.Text = "Field and sort for this section:"
		'
		'rbDescending3
		'
		Me.rbDescending3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbDescending3.Location = New System.Drawing.Point(120, 48)
		Me.rbDescending3.Name = "rbDescending3"
		Me.rbDescending3.TabIndex = 2
		Me.rbDescending3.Text = "Descending"
		'
		'rbAscending3
		'
		Me.rbAscending3.Checked = True
		Me.rbAscending3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbAscending3.Location = New System.Drawing.Point(16, 48)
		Me.rbAscending3.Name = "rbAscending3"
		Me.rbAscending3.TabIndex = 1
		Me.rbAscending3.TabStop = True
		Me.rbAscending3.Text = "Ascending"
		'
		'cboSortOrder3
		'
		Me.cboSortOrder3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSortOrder3.Location = New System.Drawing.Point(16, 24)
		Me.cboSortOrder3.Name = "cboSortOrder3"
		Me.cboSortOrder3.Size = New System.Drawing.Size(184, 21)
		Me.cboSortOrder3.TabIndex = 0
		'
		'TabPage7
		'
		Me.TabPage7.Controls.Add(Me.gpbSummary)
		Me.TabPage7.Location = New System.Drawing.Point(4, 22)
		Me.TabPage7.Name = "TabPage7"
		Me.TabPage7.Size = New System.Drawing.Size(424, 286)
		Me.TabPage7.TabIndex = 6
		Me.TabPage7.Text = "Summary"
		'
		'gpbSummary
		'
		Me.gpbSummary.Controls.Add(Me.btnOptions4)
		Me.gpbSummary.Controls.Add(Me.rbBelow4)
		Me.gpbSummary.Controls.Add(Me.rbAbove4)
		Me.gpbSummary.Controls.Add(Me.chkTotals4)
		Me.gpbSummary.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.gpbSummary.Location = New System.Drawing.Point(8, 8)
		Me.gpbSummary.Name = "gpbSummary"
		Me.gpbSummary.Size = New System.Drawing.Size(312, 88)
		Me.gpbSummary.TabIndex = 0
		Me.gpbSummary.TabStop = False
		'
		'btnOptions4
		'
		Me.btnOptions4.Enabled = False
		Me.btnOptions4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnOptions4.Location = New System.Drawing.Point(224, 32)
		Me.btnOptions4.Name = "btnOptions4"
		Me.btnOptions4.Size = New System.Drawing.Size(72, 24)
		Me.btnOptions4.TabIndex = 3
		Me.btnOptions4.Tag = "Total99"
		Me.btnOptions4.Text = "Options..."
		'
		'rbBelow4
		'
		Me.rbBelow4.Enabled = False
		Me.rbBelow4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbBelow4.Location = New System.Drawing.Point(24, 48)
		Me.rbBelow4.Name = "rbBelow4"
		Me.rbBelow4.Size = New System.Drawing.Size(160, 16)
		Me.rbBelow4.TabIndex = 2
		Me.rbBelow4.Tag = "Total99"
		Me.rbBelow4.Text = "At the bottom of the report"
		'
		'rbAbove4
		'
		Me.rbAbove4.Checked = True
		Me.rbAbove4.Enabled = False
		Me.rbAbove4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbAbove4.Location = New System.Drawing.Point(24, 24)
		Me.rbAbove4.Name = "rbAbove4"
		Me.rbAbove4.Size = New System.Drawing.Size(136, 16)
		Me.rbAbove4.TabIndex = 1
		Me.rbAbove4.TabStop = True
		Me.rbAbove4.Tag = "Total99"
		Me.rbAbove4.Text = "At the top of the report"
		'
		'chkTotals4
		'
		Me.chkTotals4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkTotals4.Location = New System.Drawing.Point(12, 0)
		Me.chkTotals4.Name = "chkTotals4"
		Me.chkTotals4.Size = New System.Drawing.Size(188, 16)
		Me.chkTotals4.TabIndex = 0
		Me.chkTotals4.Text = "Create a summary for this report"
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage1)
		Me.TabControl1.Controls.Add(Me.TabPage2)
		Me.TabControl1.Controls.Add(Me.TabPage4)
		Me.TabControl1.Controls.Add(Me.TabPage5)
		Me.TabControl1.Controls.Add(Me.TabPage6)
		Me.TabControl1.Controls.Add(Me.TabPage7)
		Me.TabControl1.ItemSize = New System.Drawing.Size(42, 18)
		Me.TabControl1.Location = New System.Drawing.Point(16, 64)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(432, 312)
		Me.TabControl1.TabIndex = 3
		Me.TabControl1.Tag = "Total2"
		'
		'btnEmpty
		'
		Me.btnEmpty.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnEmpty.Location = New System.Drawing.Point(200, 240)
		Me.btnEmpty.Name = "btnEmpty"
		Me.btnEmpty.Size = New System.Drawing.Size(120, 24)
		Me.btnEmpty.TabIndex = 5
		Me.btnEmpty.Text = "Add Empty Column"
		'
		'frmReportSettings
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(480, 400)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.btnClose)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.txtReportName)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmReportSettings"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Report Settings"
		Me.TabPage1.ResumeLayout(False)
		Me.grpTopLeft.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.TabPage2.ResumeLayout(False)
		Me.TabPage4.ResumeLayout(False)
		Me.gpbSubTotal1.ResumeLayout(False)
		Me.gpbTitle1.ResumeLayout(False)
		Me.GroupBox4.ResumeLayout(False)
		Me.TabPage5.ResumeLayout(False)
		Me.gpbSubTotal2.ResumeLayout(False)
		Me.gpbTitle2.ResumeLayout(False)
		Me.GroupBox9.ResumeLayout(False)
		Me.TabPage6.ResumeLayout(False)
		Me.gpbSubTotal3.ResumeLayout(False)
		Me.gpbTitle3.ResumeLayout(False)
		Me.GroupBox12.ResumeLayout(False)
		Me.TabPage7.ResumeLayout(False)
		Me.gpbSummary.ResumeLayout(False)
		Me.TabControl1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
