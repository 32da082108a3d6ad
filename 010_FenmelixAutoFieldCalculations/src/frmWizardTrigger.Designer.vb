<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWizardTrigger
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizardTrigger))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.tcWizard = New System.Windows.Forms.TabControl()
        Me.P1 = New System.Windows.Forms.TabPage()
        Me.gbTarget = New System.Windows.Forms.GroupBox()
        Me.rbOpportunity = New System.Windows.Forms.RadioButton()
        Me.rbGroup = New System.Windows.Forms.RadioButton()
        Me.rbCompany = New System.Windows.Forms.RadioButton()
        Me.rbContact = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtCalc = New System.Windows.Forms.TextBox()
        Me.cboCalc = New System.Windows.Forms.ComboBox()
        Me.P2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkAvailableAll = New System.Windows.Forms.CheckBox()
        Me.P3 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lblOnlyAll = New System.Windows.Forms.Label()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.sltCalc = New Fenmelix.ACTExpo.Controls.SelectComboNotSorted()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkIgnoreFieldAssignments = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tcWizard.SuspendLayout()
        Me.P1.SuspendLayout()
        Me.gbTarget.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.P2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.P3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.lblDesc)
        Me.GroupBox1.Controls.Add(Me.lbltitle)
        Me.GroupBox1.Location = New System.Drawing.Point(-68, -11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(568, 92)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'lblDesc
        '
        Me.lblDesc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDesc.Location = New System.Drawing.Point(88, 48)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(384, 40)
        Me.lblDesc.TabIndex = 1
        Me.lblDesc.Text = "Description"
        '
        'lbltitle
        '
        Me.lbltitle.FlatStyle = System.Windows.Forms.FlatStyle.System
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
        Me.GroupBox2.Location = New System.Drawing.Point(-116, 360)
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
        Me.btnCancel.Location = New System.Drawing.Point(424, 24)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'btnNext
        '
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(336, 24)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "Next >"
        '
        'btnPrevious
        '
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(248, 24)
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
        Me.tcWizard.Size = New System.Drawing.Size(488, 323)
        Me.tcWizard.TabIndex = 8
        '
        'P1
        '
        Me.P1.Controls.Add(Me.gbTarget)
        Me.P1.Controls.Add(Me.GroupBox4)
        Me.P1.Location = New System.Drawing.Point(4, 22)
        Me.P1.Name = "P1"
        Me.P1.Size = New System.Drawing.Size(480, 297)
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
        Me.gbTarget.Location = New System.Drawing.Point(24, 128)
        Me.gbTarget.Name = "gbTarget"
        Me.gbTarget.Size = New System.Drawing.Size(384, 126)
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
        Me.rbOpportunity.TabIndex = 10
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
        Me.GroupBox4.Text = "Calculation Series name:"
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
        Me.P2.Controls.Add(Me.GroupBox6)
        Me.P2.Controls.Add(Me.GroupBox3)
        Me.P2.Location = New System.Drawing.Point(4, 22)
        Me.P2.Name = "P2"
        Me.P2.Size = New System.Drawing.Size(480, 297)
        Me.P2.TabIndex = 1
        Me.P2.Text = "P2"
        Me.P2.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkAvailableAll)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(24, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(384, 56)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Multiple databases:"
        '
        'chkAvailableAll
        '
        Me.chkAvailableAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAvailableAll.Location = New System.Drawing.Point(16, 24)
        Me.chkAvailableAll.Name = "chkAvailableAll"
        Me.chkAvailableAll.Size = New System.Drawing.Size(280, 16)
        Me.chkAvailableAll.TabIndex = 0
        Me.chkAvailableAll.Text = "Make this calculation series available to all databases"
        '
        'P3
        '
        Me.P3.Controls.Add(Me.GroupBox5)
        Me.P3.Location = New System.Drawing.Point(4, 22)
        Me.P3.Name = "P3"
        Me.P3.Size = New System.Drawing.Size(480, 297)
        Me.P3.TabIndex = 2
        Me.P3.Text = "P3"
        Me.P3.Visible = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblOnlyAll)
        Me.GroupBox5.Controls.Add(Me.btnNew)
        Me.GroupBox5.Controls.Add(Me.btnEdit)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.sltCalc)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Location = New System.Drawing.Point(16, 32)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(416, 256)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Add calculations to your calculation series:"
        '
        'lblOnlyAll
        '
        Me.lblOnlyAll.ForeColor = System.Drawing.Color.Maroon
        Me.lblOnlyAll.Location = New System.Drawing.Point(18, 233)
        Me.lblOnlyAll.Name = "lblOnlyAll"
        Me.lblOnlyAll.Size = New System.Drawing.Size(350, 15)
        Me.lblOnlyAll.TabIndex = 9
        Me.lblOnlyAll.Text = "Only calculations available to all databases are currently shown."
        Me.lblOnlyAll.Visible = False
        '
        'btnNew
        '
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNew.Location = New System.Drawing.Point(14, 205)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(153, 20)
        Me.btnNew.TabIndex = 8
        Me.btnNew.Text = "New Calculation..."
        '
        'btnEdit
        '
        Me.btnEdit.Enabled = False
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEdit.Location = New System.Drawing.Point(213, 207)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(153, 20)
        Me.btnEdit.TabIndex = 7
        Me.btnEdit.Text = "Edit Calculation..."
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(211, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(164, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Calculations to run:"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Calculations available:"
        '
        'sltCalc
        '
        Me.sltCalc.DisplayMember = ""
        Me.sltCalc.Location = New System.Drawing.Point(13, 41)
        Me.sltCalc.Name = "sltCalc"
        Me.sltCalc.Size = New System.Drawing.Size(394, 162)
        Me.sltCalc.TabIndex = 0
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkIgnoreFieldAssignments)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox6.Location = New System.Drawing.Point(25, 105)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(384, 60)
        Me.GroupBox6.TabIndex = 9
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Target Fields (Optional - Check only if instructed by support):"
        '
        'chkIgnoreFieldAssignments
        '
        Me.chkIgnoreFieldAssignments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIgnoreFieldAssignments.Location = New System.Drawing.Point(16, 24)
        Me.chkIgnoreFieldAssignments.Name = "chkIgnoreFieldAssignments"
        Me.chkIgnoreFieldAssignments.Size = New System.Drawing.Size(280, 26)
        Me.chkIgnoreFieldAssignments.TabIndex = 0
        Me.chkIgnoreFieldAssignments.Text = "Ignore field assignments on target fields"
        '
        'frmWizardTrigger
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(448, 422)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.tcWizard)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWizardTrigger"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calculation Series Wizard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.tcWizard.ResumeLayout(False)
        Me.P1.ResumeLayout(False)
        Me.gbTarget.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.P2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.P3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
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
    Friend WithEvents P3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents sltCalc As Fenmelix.ACTExpo.Controls.SelectComboNotSorted
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAvailableAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblOnlyAll As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents chkIgnoreFieldAssignments As System.Windows.Forms.CheckBox
    Friend WithEvents rbOpportunity As System.Windows.Forms.RadioButton
End Class
