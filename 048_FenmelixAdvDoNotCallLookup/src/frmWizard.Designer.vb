<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWizard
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbDesc As System.Windows.Forms.Label
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents tcWizard As System.Windows.Forms.TabControl
    Friend WithEvents P1 As System.Windows.Forms.TabPage
    Friend WithEvents P2 As System.Windows.Forms.TabPage
    Friend WithEvents P3 As System.Windows.Forms.TabPage
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents rbLookupOut As System.Windows.Forms.RadioButton
    Friend WithEvents rbLookupIn As System.Windows.Forms.RadioButton
    Friend WithEvents OpenDLG As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rbApply2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbApply1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbApply0 As System.Windows.Forms.RadioButton
    Friend WithEvents lstFields As System.Windows.Forms.ListBox
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDefaultFiles As System.Windows.Forms.Button
    Friend WithEvents btnDefaultFields As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizard))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbDesc = New System.Windows.Forms.Label()
        Me.lbTitle = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.tcWizard = New System.Windows.Forms.TabControl()
        Me.P1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnDefaultFields = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.lstFields = New System.Windows.Forms.ListBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnDefaultFiles = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.P2 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rbApply2 = New System.Windows.Forms.RadioButton()
        Me.rbApply1 = New System.Windows.Forms.RadioButton()
        Me.rbApply0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.rbLookupOut = New System.Windows.Forms.RadioButton()
        Me.rbLookupIn = New System.Windows.Forms.RadioButton()
        Me.P3 = New System.Windows.Forms.TabPage()
        Me.OpenDLG = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tcWizard.SuspendLayout()
        Me.P1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.P2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.lbDesc)
        Me.GroupBox1.Controls.Add(Me.lbTitle)
        Me.GroupBox1.Location = New System.Drawing.Point(-68, -11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(568, 92)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'lbDesc
        '
        Me.lbDesc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbDesc.Location = New System.Drawing.Point(88, 48)
        Me.lbDesc.Name = "lbDesc"
        Me.lbDesc.Size = New System.Drawing.Size(384, 40)
        Me.lbDesc.TabIndex = 1
        Me.lbDesc.Text = "Description"
        '
        'lbTitle
        '
        Me.lbTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitle.Location = New System.Drawing.Point(88, 24)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(384, 24)
        Me.lbTitle.TabIndex = 0
        Me.lbTitle.Text = "Title"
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
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(352, 24)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'btnNext
        '
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(264, 24)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "Next >"
        '
        'btnPrevious
        '
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(176, 24)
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
        Me.P1.Controls.Add(Me.GroupBox3)
        Me.P1.Controls.Add(Me.GroupBox4)
        Me.P1.Location = New System.Drawing.Point(4, 22)
        Me.P1.Name = "P1"
        Me.P1.Size = New System.Drawing.Size(480, 297)
        Me.P1.TabIndex = 0
        Me.P1.Text = "P1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnDefaultFields)
        Me.GroupBox3.Controls.Add(Me.btnEdit)
        Me.GroupBox3.Controls.Add(Me.lstFields)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(24, 160)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(304, 128)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select the ACT! fields to match against:"
        '
        'btnDefaultFields
        '
        Me.btnDefaultFields.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDefaultFields.Location = New System.Drawing.Point(232, 89)
        Me.btnDefaultFields.Name = "btnDefaultFields"
        Me.btnDefaultFields.Size = New System.Drawing.Size(56, 24)
        Me.btnDefaultFields.TabIndex = 5
        Me.btnDefaultFields.Text = "Default"
        '
        'btnEdit
        '
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEdit.Location = New System.Drawing.Point(232, 31)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(56, 24)
        Me.btnEdit.TabIndex = 3
        Me.btnEdit.Text = "Edit list..."
        '
        'lstFields
        '
        Me.lstFields.Location = New System.Drawing.Point(26, 31)
        Me.lstFields.Name = "lstFields"
        Me.lstFields.Size = New System.Drawing.Size(200, 82)
        Me.lstFields.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnDefaultFiles)
        Me.GroupBox4.Controls.Add(Me.btnRemove)
        Me.GroupBox4.Controls.Add(Me.btnAdd)
        Me.GroupBox4.Controls.Add(Me.lstFiles)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(24, 24)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(304, 128)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Select your Do Not Call lists:"
        '
        'btnDefaultFiles
        '
        Me.btnDefaultFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDefaultFiles.Location = New System.Drawing.Point(232, 88)
        Me.btnDefaultFiles.Name = "btnDefaultFiles"
        Me.btnDefaultFiles.Size = New System.Drawing.Size(56, 24)
        Me.btnDefaultFiles.TabIndex = 3
        Me.btnDefaultFiles.Text = "Default"
        '
        'btnRemove
        '
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemove.Location = New System.Drawing.Point(232, 60)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(56, 24)
        Me.btnRemove.TabIndex = 2
        Me.btnRemove.Text = "Remove"
        '
        'btnAdd
        '
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAdd.Location = New System.Drawing.Point(232, 32)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(56, 24)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add..."
        '
        'lstFiles
        '
        Me.lstFiles.Location = New System.Drawing.Point(26, 31)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(200, 82)
        Me.lstFiles.TabIndex = 0
        '
        'P2
        '
        Me.P2.Controls.Add(Me.GroupBox5)
        Me.P2.Controls.Add(Me.GroupBox6)
        Me.P2.Location = New System.Drawing.Point(4, 22)
        Me.P2.Name = "P2"
        Me.P2.Size = New System.Drawing.Size(480, 297)
        Me.P2.TabIndex = 1
        Me.P2.Text = "P2"
        Me.P2.Visible = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.rbApply2)
        Me.GroupBox5.Controls.Add(Me.rbApply1)
        Me.GroupBox5.Controls.Add(Me.rbApply0)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Location = New System.Drawing.Point(25, 149)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(304, 128)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "For the current lookup:"
        '
        'rbApply2
        '
        Me.rbApply2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbApply2.Location = New System.Drawing.Point(34, 80)
        Me.rbApply2.Name = "rbApply2"
        Me.rbApply2.Size = New System.Drawing.Size(104, 24)
        Me.rbApply2.TabIndex = 2
        Me.rbApply2.Text = "Narrow lookup"
        '
        'rbApply1
        '
        Me.rbApply1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbApply1.Location = New System.Drawing.Point(34, 55)
        Me.rbApply1.Name = "rbApply1"
        Me.rbApply1.Size = New System.Drawing.Size(104, 24)
        Me.rbApply1.TabIndex = 1
        Me.rbApply1.Text = "Add to lookup"
        '
        'rbApply0
        '
        Me.rbApply0.Checked = True
        Me.rbApply0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbApply0.Location = New System.Drawing.Point(34, 30)
        Me.rbApply0.Name = "rbApply0"
        Me.rbApply0.Size = New System.Drawing.Size(104, 24)
        Me.rbApply0.TabIndex = 0
        Me.rbApply0.TabStop = True
        Me.rbApply0.Text = "Replace lookup"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.rbLookupOut)
        Me.GroupBox6.Controls.Add(Me.rbLookupIn)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox6.Location = New System.Drawing.Point(24, 40)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(304, 95)
        Me.GroupBox6.TabIndex = 4
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Choose an action:"
        '
        'rbLookupOut
        '
        Me.rbLookupOut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLookupOut.Location = New System.Drawing.Point(34, 50)
        Me.rbLookupOut.Name = "rbLookupOut"
        Me.rbLookupOut.Size = New System.Drawing.Size(232, 24)
        Me.rbLookupOut.TabIndex = 1
        Me.rbLookupOut.Text = "Create a lookup of records NOT in DNC list"
        '
        'rbLookupIn
        '
        Me.rbLookupIn.Checked = True
        Me.rbLookupIn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLookupIn.Location = New System.Drawing.Point(34, 24)
        Me.rbLookupIn.Name = "rbLookupIn"
        Me.rbLookupIn.Size = New System.Drawing.Size(216, 24)
        Me.rbLookupIn.TabIndex = 0
        Me.rbLookupIn.TabStop = True
        Me.rbLookupIn.Text = "Create a lookup of records in DNC lists"
        '
        'P3
        '
        Me.P3.Location = New System.Drawing.Point(4, 22)
        Me.P3.Name = "P3"
        Me.P3.Size = New System.Drawing.Size(480, 297)
        Me.P3.TabIndex = 2
        Me.P3.Text = "P3"
        Me.P3.Visible = False
        '
        'frmWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(352, 422)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.tcWizard)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Lookup Wizard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.tcWizard.ResumeLayout(False)
        Me.P1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.P2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
