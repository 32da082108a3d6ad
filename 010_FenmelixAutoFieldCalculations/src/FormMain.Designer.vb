Partial Class FormMain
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
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreferences As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIntegrate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents rbCurLookup As System.Windows.Forms.RadioButton
    Friend WithEvents rbCurRecord As System.Windows.Forms.RadioButton
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents mnuNewT As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditT As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteT As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents cboTriggers As System.Windows.Forms.ComboBox
    Friend WithEvents gbTarget As System.Windows.Forms.GroupBox
    Friend WithEvents gbSelect As System.Windows.Forms.GroupBox
    Friend WithEvents mnuAssignCalc As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMultidb As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAssReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUpdate As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuNewT = New System.Windows.Forms.MenuItem
        Me.mnuEditT = New System.Windows.Forms.MenuItem
        Me.mnuDeleteT = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuAssignCalc = New System.Windows.Forms.MenuItem
        Me.mnuAssReport = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuPreferences = New System.Windows.Forms.MenuItem
        Me.mnuMultidb = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuIntegrate = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuManual = New System.Windows.Forms.MenuItem
        Me.mnuUpdate = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.gbSelect = New System.Windows.Forms.GroupBox
        Me.cboTriggers = New System.Windows.Forms.ComboBox
        Me.gbTarget = New System.Windows.Forms.GroupBox
        Me.rbAll = New System.Windows.Forms.RadioButton
        Me.rbCurLookup = New System.Windows.Forms.RadioButton
        Me.rbCurRecord = New System.Windows.Forms.RadioButton
        Me.btnRun = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.gbSelect.SuspendLayout()
        Me.gbTarget.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem4, Me.MenuItem9, Me.MenuItem2, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuEdit, Me.mnuDelete})
        Me.MenuItem1.Text = "&Calculations"
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.Text = "Ne&w ..."
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.Text = "Ed&it..."
        '
        'mnuDelete
        '
        Me.mnuDelete.Index = 2
        Me.mnuDelete.Text = "De&lete..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewT, Me.mnuEditT, Me.mnuDeleteT})
        Me.MenuItem4.Text = "Series"
        '
        'mnuNewT
        '
        Me.mnuNewT.Index = 0
        Me.mnuNewT.Text = "&New..."
        '
        'mnuEditT
        '
        Me.mnuEditT.Index = 1
        Me.mnuEditT.Text = "&Edit..."
        '
        'mnuDeleteT
        '
        Me.mnuDeleteT.Index = 2
        Me.mnuDeleteT.Text = "&Delete..."
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 2
        Me.MenuItem9.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAssignCalc, Me.mnuAssReport})
        Me.MenuItem9.Text = "Automation"
        '
        'mnuAssignCalc
        '
        Me.mnuAssignCalc.Index = 0
        Me.mnuAssignCalc.Text = "Assign to Fields..."
        '
        'mnuAssReport
        '
        Me.mnuAssReport.Index = 1
        Me.mnuAssReport.Text = "Assignment Report"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPreferences, Me.mnuMultidb, Me.MenuItem8, Me.mnuIntegrate})
        Me.MenuItem2.Text = "&Options"
        '
        'mnuPreferences
        '
        Me.mnuPreferences.Index = 0
        Me.mnuPreferences.Text = "&Preferences..."
        '
        'mnuMultidb
        '
        Me.mnuMultidb.Index = 1
        Me.mnuMultidb.Text = "Multiple databases..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Text = "-"
        '
        'mnuIntegrate
        '
        Me.mnuIntegrate.Index = 3
        Me.mnuIntegrate.Text = "&Integrate with ACT!..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 4
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuUpdate, Me.MenuItem5, Me.mnuAbout})
        Me.MenuItem3.Text = "&Help"
        '
        'mnuManual
        '
        Me.mnuManual.Index = 0
        Me.mnuManual.Text = "&User's manual"
        '
        'mnuUpdate
        '
        Me.mnuUpdate.Index = 1
        Me.mnuUpdate.Text = "Check for update"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 3
        Me.mnuAbout.Text = "&About..."
        '
        'gbSelect
        '
        Me.gbSelect.Controls.Add(Me.cboTriggers)
        Me.gbSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbSelect.Location = New System.Drawing.Point(16, 16)
        Me.gbSelect.Name = "gbSelect"
        Me.gbSelect.Size = New System.Drawing.Size(320, 64)
        Me.gbSelect.TabIndex = 0
        Me.gbSelect.TabStop = False
        Me.gbSelect.Text = "Select a calculation or calculation series:"
        '
        'cboTriggers
        '
        Me.cboTriggers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTriggers.Location = New System.Drawing.Point(16, 26)
        Me.cboTriggers.Name = "cboTriggers"
        Me.cboTriggers.Size = New System.Drawing.Size(280, 21)
        Me.cboTriggers.TabIndex = 2
        '
        'gbTarget
        '
        Me.gbTarget.Controls.Add(Me.rbAll)
        Me.gbTarget.Controls.Add(Me.rbCurLookup)
        Me.gbTarget.Controls.Add(Me.rbCurRecord)
        Me.gbTarget.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbTarget.Location = New System.Drawing.Point(16, 88)
        Me.gbTarget.Name = "gbTarget"
        Me.gbTarget.Size = New System.Drawing.Size(320, 104)
        Me.gbTarget.TabIndex = 1
        Me.gbTarget.TabStop = False
        Me.gbTarget.Text = "Choose the records to modify:"
        '
        'rbAll
        '
        Me.rbAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAll.Location = New System.Drawing.Point(32, 72)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(120, 20)
        Me.rbAll.TabIndex = 11
        Me.rbAll.Tag = "2"
        Me.rbAll.Text = "&All records"
        '
        'rbCurLookup
        '
        Me.rbCurLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurLookup.Location = New System.Drawing.Point(32, 48)
        Me.rbCurLookup.Name = "rbCurLookup"
        Me.rbCurLookup.Size = New System.Drawing.Size(120, 22)
        Me.rbCurLookup.TabIndex = 10
        Me.rbCurLookup.Tag = "1"
        Me.rbCurLookup.Text = "Current &lookup"
        '
        'rbCurRecord
        '
        Me.rbCurRecord.Checked = True
        Me.rbCurRecord.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurRecord.Location = New System.Drawing.Point(32, 24)
        Me.rbCurRecord.Name = "rbCurRecord"
        Me.rbCurRecord.Size = New System.Drawing.Size(120, 24)
        Me.rbCurRecord.TabIndex = 9
        Me.rbCurRecord.TabStop = True
        Me.rbCurRecord.Tag = "0"
        Me.rbCurRecord.Text = "Current &record"
        '
        'btnRun
        '
        Me.btnRun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRun.Location = New System.Drawing.Point(360, 24)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(64, 23)
        Me.btnRun.TabIndex = 2
        Me.btnRun.Text = "&Run"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(360, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Close"
        '
        'FormMain
        '
        Me.AcceptButton = Me.btnRun
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(440, 203)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.gbTarget)
        Me.Controls.Add(Me.gbSelect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Automatic Field Calculations"
        Me.gbSelect.ResumeLayout(False)
        Me.gbTarget.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
