<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWizardCalc
#Region "Windows Form Designer generated code "
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizardCalc))
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.lblDesc = New System.Windows.Forms.Label
		Me.lbltitle = New System.Windows.Forms.Label
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnNext = New System.Windows.Forms.Button
		Me.btnPrevious = New System.Windows.Forms.Button
		Me.tcWizard = New System.Windows.Forms.TabControl
		Me.P1 = New System.Windows.Forms.TabPage
		Me.gbTarget = New System.Windows.Forms.GroupBox
		Me.rbOpportunity = New System.Windows.Forms.RadioButton
		Me.rbGroup = New System.Windows.Forms.RadioButton
		Me.rbCompany = New System.Windows.Forms.RadioButton
		Me.rbContact = New System.Windows.Forms.RadioButton
		Me.GroupBox4 = New System.Windows.Forms.GroupBox
		Me.txtCalc = New System.Windows.Forms.TextBox
		Me.cboCalc = New System.Windows.Forms.ComboBox
		Me.P2 = New System.Windows.Forms.TabPage
		Me.GroupBox6 = New System.Windows.Forms.GroupBox
		Me.CboTargetField = New Fenmelix.ACTExpo.Controls.CboACTFields
		Me.gbOverwrite = New System.Windows.Forms.GroupBox
		Me.txtAppend = New System.Windows.Forms.TextBox
		Me.rbOverwrite = New System.Windows.Forms.RadioButton
		Me.rbOverIfNotEmpty = New System.Windows.Forms.RadioButton
		Me.rbAppend = New System.Windows.Forms.RadioButton
		Me.rbNever = New System.Windows.Forms.RadioButton
		Me.P3 = New System.Windows.Forms.TabPage
		Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.AdvancedOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.GroupBox7 = New System.Windows.Forms.GroupBox
		Me.chkAvailableAll = New System.Windows.Forms.CheckBox
		Me.chkFlash = New System.Windows.Forms.CheckBox
		Me.GroupBox5 = New System.Windows.Forms.GroupBox
		Me.btnEditor = New System.Windows.Forms.Button
		Me.rtbSyntax = New System.Windows.Forms.RichTextBox
		Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
		Me.chkPromptConfirmation = New System.Windows.Forms.CheckBox
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.tcWizard.SuspendLayout()
		Me.P1.SuspendLayout()
		Me.gbTarget.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.P2.SuspendLayout()
		Me.GroupBox6.SuspendLayout()
		Me.gbOverwrite.SuspendLayout()
		Me.P3.SuspendLayout()
		Me.ContextMenuStrip1.SuspendLayout()
		Me.GroupBox7.SuspendLayout()
		Me.GroupBox5.SuspendLayout()
		CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'GroupBox1
		'
		Me.GroupBox1.BackColor = System.Drawing.Color.White
		Me.GroupBox1.Controls.Add(Me.lblDesc)
		Me.GroupBox1.Controls.Add(Me.lbltitle)
		Me.GroupBox1.Location = New System.Drawing.Point(-68, -11)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(568, 96)
		Me.GroupBox1.TabIndex = 6
		Me.GroupBox1.TabStop = False
		'
		'lblDesc
		'
		Me.lblDesc.Location = New System.Drawing.Point(88, 48)
		Me.lblDesc.Name = "lblDesc"
		Me.lblDesc.Size = New System.Drawing.Size(384, 40)
		Me.lblDesc.TabIndex = 1
		Me.lblDesc.Text = "Description"
		'
		'lbltitle
		'
		Me.lbltitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbltitle.Location = New System.Drawing.Point(88, 24)
		Me.lbltitle.Name = "lbltitle"
		Me.lbltitle.Size = New System.Drawing.Size(384, 24)
		Me.lbltitle.TabIndex = 0
		Me.lbltitle.Text = "Title"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.btnCancel)
		Me.GroupBox2.Controls.Add(Me.btnNext)
		Me.GroupBox2.Controls.Add(Me.btnPrevious)
		Me.GroupBox2.Location = New System.Drawing.Point(-116, 337)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(680, 64)
		Me.GroupBox2.TabIndex = 7
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "GroupBox2"
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnCancel.Location = New System.Drawing.Point(424, 19)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(75, 23)
		Me.btnCancel.TabIndex = 4
		Me.btnCancel.Text = "&Cancel"
		'
		'btnNext
		'
		Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnNext.Location = New System.Drawing.Point(336, 19)
		Me.btnNext.Name = "btnNext"
		Me.btnNext.Size = New System.Drawing.Size(75, 23)
		Me.btnNext.TabIndex = 3
		Me.btnNext.Text = "Next >"
		'
		'btnPrevious
		'
		Me.btnPrevious.Enabled = False
		Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnPrevious.Location = New System.Drawing.Point(248, 19)
		Me.btnPrevious.Name = "btnPrevious"
		Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
		Me.btnPrevious.TabIndex = 2
		Me.btnPrevious.Text = "< Previous"
		'
		'tcWizard
		'
		Me.tcWizard.Controls.Add(Me.P1)
		Me.tcWizard.Controls.Add(Me.P2)
		Me.tcWizard.Controls.Add(Me.P3)
		Me.tcWizard.Location = New System.Drawing.Point(-5, 45)
		Me.tcWizard.Name = "tcWizard"
		Me.tcWizard.SelectedIndex = 0
		Me.tcWizard.Size = New System.Drawing.Size(488, 300)
		Me.tcWizard.TabIndex = 8
		'
		'P1
		'
		Me.P1.Controls.Add(Me.gbTarget)
		Me.P1.Controls.Add(Me.GroupBox4)
		Me.P1.Location = New System.Drawing.Point(4, 22)
		Me.P1.Name = "P1"
		Me.P1.Size = New System.Drawing.Size(480, 274)
		Me.P1.TabIndex = 0
		Me.P1.Text = "P1"
		'
		'gbTarget
		'
		Me.gbTarget.Controls.Add(Me.rbOpportunity)
		Me.gbTarget.Controls.Add(Me.rbGroup)
		Me.gbTarget.Controls.Add(Me.rbCompany)
		Me.gbTarget.Controls.Add(Me.rbContact)
		Me.gbTarget.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.gbTarget.Location = New System.Drawing.Point(24, 120)
		Me.gbTarget.Name = "gbTarget"
		Me.gbTarget.Size = New System.Drawing.Size(384, 121)
		Me.gbTarget.TabIndex = 8
		Me.gbTarget.TabStop = False
		Me.gbTarget.Text = "Target records:"
		'
		'rbOpportunity
		'
		Me.rbOpportunity.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbOpportunity.Location = New System.Drawing.Point(33, 93)
		Me.rbOpportunity.Name = "rbOpportunity"
		Me.rbOpportunity.Size = New System.Drawing.Size(120, 20)
		Me.rbOpportunity.TabIndex = 9
		Me.rbOpportunity.Text = "&Opportunity records"
		'
		'rbGroup
		'
		Me.rbGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbGroup.Location = New System.Drawing.Point(33, 67)
		Me.rbGroup.Name = "rbGroup"
		Me.rbGroup.Size = New System.Drawing.Size(120, 20)
		Me.rbGroup.TabIndex = 8
		Me.rbGroup.Text = "&Group records"
		'
		'rbCompany
		'
		Me.rbCompany.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbCompany.Location = New System.Drawing.Point(33, 43)
		Me.rbCompany.Name = "rbCompany"
		Me.rbCompany.Size = New System.Drawing.Size(120, 22)
		Me.rbCompany.TabIndex = 1
		Me.rbCompany.Text = "Company records"
		'
		'rbContact
		'
		Me.rbContact.Checked = True
		Me.rbContact.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbContact.Location = New System.Drawing.Point(33, 19)
		Me.rbContact.Name = "rbContact"
		Me.rbContact.Size = New System.Drawing.Size(120, 24)
		Me.rbContact.TabIndex = 0
		Me.rbContact.TabStop = True
		Me.rbContact.Text = "Contact records"
		'
		'GroupBox4
		'
		Me.GroupBox4.Controls.Add(Me.txtCalc)
		Me.GroupBox4.Controls.Add(Me.cboCalc)
		Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox4.Location = New System.Drawing.Point(24, 40)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Size = New System.Drawing.Size(384, 72)
		Me.GroupBox4.TabIndex = 7
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "Calculation name:"
		'
		'txtCalc
		'
		Me.txtCalc.Location = New System.Drawing.Point(16, 32)
		Me.txtCalc.Name = "txtCalc"
		Me.txtCalc.Size = New System.Drawing.Size(336, 20)
		Me.txtCalc.TabIndex = 1
		'
		'cboCalc
		'
		Me.cboCalc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboCalc.Location = New System.Drawing.Point(16, 32)
		Me.cboCalc.Name = "cboCalc"
		Me.cboCalc.Size = New System.Drawing.Size(336, 21)
		Me.cboCalc.Sorted = True
		Me.cboCalc.TabIndex = 0
		'
		'P2
		'
		Me.P2.CausesValidation = False
		Me.P2.Controls.Add(Me.GroupBox6)
		Me.P2.Controls.Add(Me.gbOverwrite)
		Me.P2.Location = New System.Drawing.Point(4, 22)
		Me.P2.Name = "P2"
		Me.P2.Size = New System.Drawing.Size(480, 274)
		Me.P2.TabIndex = 1
		Me.P2.Text = "P2"
		Me.P2.Visible = False
		'
		'GroupBox6
		'
		Me.GroupBox6.Controls.Add(Me.CboTargetField)
		Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox6.Location = New System.Drawing.Point(24, 40)
		Me.GroupBox6.Name = "GroupBox6"
		Me.GroupBox6.Size = New System.Drawing.Size(384, 72)
		Me.GroupBox6.TabIndex = 6
		Me.GroupBox6.TabStop = False
		Me.GroupBox6.Text = "Choose a target field:"
		'
		'CboTargetField
		'
		Me.CboTargetField.CustomTableName = Nothing
		Me.CboTargetField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CboTargetField.HideReadonly = False
		Me.CboTargetField.Location = New System.Drawing.Point(16, 32)
		Me.CboTargetField.Name = "CboTargetField"
		Me.CboTargetField.ShowAnnualEventFields = True
		Me.CboTargetField.ShowCalculatedFields = True
		Me.CboTargetField.ShowCharacterFields = True
		Me.CboTargetField.ShowCurrencyFields = True
		Me.CboTargetField.ShowDateFields = True
		Me.CboTargetField.ShowDateTimeFields = True
		Me.CboTargetField.ShowDecimalFields = True
		Me.CboTargetField.ShowDropDownFieldsOnly = False
		Me.CboTargetField.ShowEMailFields = True
		Me.CboTargetField.ShowInitialCapsFields = True
		Me.CboTargetField.ShowLowercaseFields = True
		Me.CboTargetField.ShowMemoFields = True
		Me.CboTargetField.ShowNumberFields = True
		Me.CboTargetField.ShowPhoneFields = True
		Me.CboTargetField.ShowPictureFields = True
		Me.CboTargetField.ShowTimeFields = True
		Me.CboTargetField.ShowUppercaseFields = True
		Me.CboTargetField.ShowURLFields = True
		Me.CboTargetField.ShowWithoutDropDownFieldsOnly = False
		Me.CboTargetField.ShowYesNoFields = True
		Me.CboTargetField.Size = New System.Drawing.Size(336, 21)
		Me.CboTargetField.Sorted = True
		Me.CboTargetField.TabIndex = 0
		Me.CboTargetField.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.TableContact
		'
		'gbOverwrite
		'
		Me.gbOverwrite.Controls.Add(Me.txtAppend)
		Me.gbOverwrite.Controls.Add(Me.rbOverwrite)
		Me.gbOverwrite.Controls.Add(Me.rbOverIfNotEmpty)
		Me.gbOverwrite.Controls.Add(Me.rbAppend)
		Me.gbOverwrite.Controls.Add(Me.rbNever)
		Me.gbOverwrite.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.gbOverwrite.Location = New System.Drawing.Point(24, 120)
		Me.gbOverwrite.Name = "gbOverwrite"
		Me.gbOverwrite.Size = New System.Drawing.Size(384, 120)
		Me.gbOverwrite.TabIndex = 7
		Me.gbOverwrite.TabStop = False
		Me.gbOverwrite.Text = "Choose an overwriting condition:"
		'
		'txtAppend
		'
		Me.txtAppend.Location = New System.Drawing.Point(182, 45)
		Me.txtAppend.Name = "txtAppend"
		Me.txtAppend.Size = New System.Drawing.Size(32, 20)
		Me.txtAppend.TabIndex = 10
		Me.txtAppend.Text = "-"
		Me.txtAppend.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'rbOverwrite
		'
		Me.rbOverwrite.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbOverwrite.Location = New System.Drawing.Point(33, 92)
		Me.rbOverwrite.Name = "rbOverwrite"
		Me.rbOverwrite.Size = New System.Drawing.Size(137, 20)
		Me.rbOverwrite.TabIndex = 9
		Me.rbOverwrite.Text = "Always overwrite"
		'
		'rbOverIfNotEmpty
		'
		Me.rbOverIfNotEmpty.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbOverIfNotEmpty.Location = New System.Drawing.Point(33, 68)
		Me.rbOverIfNotEmpty.Name = "rbOverIfNotEmpty"
		Me.rbOverIfNotEmpty.Size = New System.Drawing.Size(238, 20)
		Me.rbOverIfNotEmpty.TabIndex = 8
		Me.rbOverIfNotEmpty.Text = "Overwrite if calculation result is not empty"
		'
		'rbAppend
		'
		Me.rbAppend.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbAppend.Location = New System.Drawing.Point(33, 44)
		Me.rbAppend.Name = "rbAppend"
		Me.rbAppend.Size = New System.Drawing.Size(151, 20)
		Me.rbAppend.TabIndex = 1
		Me.rbAppend.Text = "Append existing value with"
		'
		'rbNever
		'
		Me.rbNever.Checked = True
		Me.rbNever.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbNever.Location = New System.Drawing.Point(33, 20)
		Me.rbNever.Name = "rbNever"
		Me.rbNever.Size = New System.Drawing.Size(120, 20)
		Me.rbNever.TabIndex = 0
		Me.rbNever.TabStop = True
		Me.rbNever.Text = "Never overwrite"
		'
		'P3
		'
		Me.P3.ContextMenuStrip = Me.ContextMenuStrip1
		Me.P3.Controls.Add(Me.GroupBox7)
		Me.P3.Controls.Add(Me.GroupBox5)
		Me.P3.Location = New System.Drawing.Point(4, 22)
		Me.P3.Name = "P3"
		Me.P3.Size = New System.Drawing.Size(480, 274)
		Me.P3.TabIndex = 2
		Me.P3.Text = "P3"
		Me.P3.Visible = False
		'
		'ContextMenuStrip1
		'
		Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdvancedOptionsToolStripMenuItem})
		Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
		Me.ContextMenuStrip1.Size = New System.Drawing.Size(182, 26)
		'
		'AdvancedOptionsToolStripMenuItem
		'
		Me.AdvancedOptionsToolStripMenuItem.Name = "AdvancedOptionsToolStripMenuItem"
		Me.AdvancedOptionsToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
		Me.AdvancedOptionsToolStripMenuItem.Text = "Advanced Options..."
		'
		'GroupBox7
		'
		Me.GroupBox7.Controls.Add(Me.chkPromptConfirmation)
		Me.GroupBox7.Controls.Add(Me.chkAvailableAll)
		Me.GroupBox7.Controls.Add(Me.chkFlash)
		Me.GroupBox7.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox7.Location = New System.Drawing.Point(16, 140)
		Me.GroupBox7.Name = "GroupBox7"
		Me.GroupBox7.Size = New System.Drawing.Size(416, 104)
		Me.GroupBox7.TabIndex = 3
		Me.GroupBox7.TabStop = False
		Me.GroupBox7.Text = "Options:"
		'
		'chkAvailableAll
		'
		Me.chkAvailableAll.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkAvailableAll.Location = New System.Drawing.Point(16, 48)
		Me.chkAvailableAll.Name = "chkAvailableAll"
		Me.chkAvailableAll.Size = New System.Drawing.Size(373, 16)
		Me.chkAvailableAll.TabIndex = 0
		Me.chkAvailableAll.Text = "Make this calculation available to all databases"
		'
		'chkFlash
		'
		Me.chkFlash.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkFlash.Location = New System.Drawing.Point(16, 24)
		Me.chkFlash.Name = "chkFlash"
		Me.chkFlash.Size = New System.Drawing.Size(133, 16)
		Me.chkFlash.TabIndex = 0
		Me.chkFlash.Text = "Flash target field"
		'
		'GroupBox5
		'
		Me.GroupBox5.Controls.Add(Me.btnEditor)
		Me.GroupBox5.Controls.Add(Me.rtbSyntax)
		Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox5.Location = New System.Drawing.Point(16, 24)
		Me.GroupBox5.Name = "GroupBox5"
		Me.GroupBox5.Size = New System.Drawing.Size(416, 105)
		Me.GroupBox5.TabIndex = 0
		Me.GroupBox5.TabStop = False
		Me.GroupBox5.Text = "Enter your calculation:"
		'
		'btnEditor
		'
		Me.btnEditor.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnEditor.Location = New System.Drawing.Point(330, 19)
		Me.btnEditor.Name = "btnEditor"
		Me.btnEditor.Size = New System.Drawing.Size(75, 21)
		Me.btnEditor.TabIndex = 11
		Me.btnEditor.Text = "&Open editor"
		'
		'rtbSyntax
		'
		Me.rtbSyntax.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rtbSyntax.Location = New System.Drawing.Point(12, 40)
		Me.rtbSyntax.Name = "rtbSyntax"
		Me.rtbSyntax.Size = New System.Drawing.Size(392, 50)
		Me.rtbSyntax.TabIndex = 10
		Me.rtbSyntax.Text = ""
		'
		'ErrorProvider1
		'
		Me.ErrorProvider1.ContainerControl = Me
		'
		'chkPromptConfirmation
		'
		Me.chkPromptConfirmation.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkPromptConfirmation.Location = New System.Drawing.Point(16, 68)
		Me.chkPromptConfirmation.Name = "chkPromptConfirmation"
		Me.chkPromptConfirmation.Size = New System.Drawing.Size(373, 24)
		Me.chkPromptConfirmation.TabIndex = 1
		Me.chkPromptConfirmation.Text = "Prompt the user to confirm s/he wants to run the calculation"
		'
		'frmWizardCalc
		'
		Me.AcceptButton = Me.btnNext
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(448, 392)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.tcWizard)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmWizardCalc"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Calculation Wizard"
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.tcWizard.ResumeLayout(False)
		Me.P1.ResumeLayout(False)
		Me.gbTarget.ResumeLayout(False)
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox4.PerformLayout()
		Me.P2.ResumeLayout(False)
		Me.GroupBox6.ResumeLayout(False)
		Me.gbOverwrite.ResumeLayout(False)
		Me.gbOverwrite.PerformLayout()
		Me.P3.ResumeLayout(False)
		Me.ContextMenuStrip1.ResumeLayout(False)
		Me.GroupBox7.ResumeLayout(False)
		Me.GroupBox5.ResumeLayout(False)
		CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents lblDesc As System.Windows.Forms.Label
	Friend WithEvents lbltitle As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnNext As System.Windows.Forms.Button
	Friend WithEvents btnPrevious As System.Windows.Forms.Button
	Friend WithEvents tcWizard As System.Windows.Forms.TabControl
	Friend WithEvents P1 As System.Windows.Forms.TabPage
	Friend WithEvents gbTarget As System.Windows.Forms.GroupBox
	Friend WithEvents rbGroup As System.Windows.Forms.RadioButton
	Friend WithEvents rbCompany As System.Windows.Forms.RadioButton
	Friend WithEvents rbContact As System.Windows.Forms.RadioButton
	Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Friend WithEvents txtCalc As System.Windows.Forms.TextBox
	Friend WithEvents cboCalc As System.Windows.Forms.ComboBox
	Friend WithEvents P2 As System.Windows.Forms.TabPage
	Friend WithEvents gbOverwrite As System.Windows.Forms.GroupBox
	Friend WithEvents txtAppend As System.Windows.Forms.TextBox
	Friend WithEvents rbOverwrite As System.Windows.Forms.RadioButton
	Friend WithEvents rbOverIfNotEmpty As System.Windows.Forms.RadioButton
	Friend WithEvents rbAppend As System.Windows.Forms.RadioButton
	Friend WithEvents rbNever As System.Windows.Forms.RadioButton
	Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
	Friend WithEvents CboTargetField As Fenmelix.ACTExpo.Controls.CboACTFields
	Friend WithEvents P3 As System.Windows.Forms.TabPage
	Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Friend WithEvents rtbSyntax As System.Windows.Forms.RichTextBox
	Friend WithEvents btnEditor As System.Windows.Forms.Button
	Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
	Friend WithEvents chkAvailableAll As System.Windows.Forms.CheckBox
	Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents AdvancedOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents chkPromptConfirmation As System.Windows.Forms.CheckBox
	Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
	Friend WithEvents chkFlash As System.Windows.Forms.CheckBox
	Friend WithEvents rbOpportunity As System.Windows.Forms.RadioButton
#End Region
End Class
