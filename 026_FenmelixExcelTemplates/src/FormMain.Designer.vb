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

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRestore As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents grpLocation As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtTemplate As System.Windows.Forms.TextBox
    Friend WithEvents OpenDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkBi As System.Windows.Forms.CheckBox
    Friend WithEvents chkAttach As System.Windows.Forms.CheckBox
    Friend WithEvents mnuPreferences As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents txtReplacementNumber As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents mnuAutoNumbers As System.Windows.Forms.MenuItem
    Friend WithEvents cboAutoNumber As System.Windows.Forms.ComboBox
    Friend WithEvents rbIncrement As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoIncrement As System.Windows.Forms.RadioButton
    Friend WithEvents gbAutoNumber As System.Windows.Forms.GroupBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnMore As System.Windows.Forms.Button
    Friend WithEvents mnuUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOrder As System.Windows.Forms.MenuItem
    Friend WithEvents rbOpen As System.Windows.Forms.RadioButton
    Friend WithEvents rbDoNotOpen As System.Windows.Forms.RadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuAutoNumbers = New System.Windows.Forms.MenuItem
        Me.mnuPreferences = New System.Windows.Forms.MenuItem
        Me.mnuOrder = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem
        Me.mnuUpdate = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.ctxMenu = New System.Windows.Forms.ContextMenu
        Me.mnuRestore = New System.Windows.Forms.MenuItem
        Me.grpLocation = New System.Windows.Forms.GroupBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtTemplate = New System.Windows.Forms.TextBox
        Me.OpenDlg = New System.Windows.Forms.OpenFileDialog
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbDoNotOpen = New System.Windows.Forms.RadioButton
        Me.chkBi = New System.Windows.Forms.CheckBox
        Me.chkAttach = New System.Windows.Forms.CheckBox
        Me.rbOpen = New System.Windows.Forms.RadioButton
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.gbAutoNumber = New System.Windows.Forms.GroupBox
        Me.txtReplacementNumber = New System.Windows.Forms.TextBox
        Me.rbNoIncrement = New System.Windows.Forms.RadioButton
        Me.rbIncrement = New System.Windows.Forms.RadioButton
        Me.cboAutoNumber = New System.Windows.Forms.ComboBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnMore = New System.Windows.Forms.Button
        Me.grpLocation.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbAutoNumber.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4, Me.MenuItem1, Me.mnuOrder, Me.MenuItem2})
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 0
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuEdit, Me.MenuItem8, Me.mnuExit})
        Me.MenuItem4.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.Text = "&New template"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.Text = "&Edit template..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 3
        Me.mnuExit.Text = "&Exit"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAutoNumbers, Me.mnuPreferences})
        Me.MenuItem1.Text = "&Options"
        '
        'mnuAutoNumbers
        '
        Me.mnuAutoNumbers.Index = 0
        Me.mnuAutoNumbers.Text = "AutoNumbers..."
        '
        'mnuPreferences
        '
        Me.mnuPreferences.Index = 1
        Me.mnuPreferences.Text = "&Preferences..."
        '
        'mnuOrder
        '
        Me.mnuOrder.Index = 2
        Me.mnuOrder.Text = "Order Now"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuUpdate, Me.MenuItem5, Me.mnuAbout})
        Me.MenuItem2.Text = "&Help"
        '
        'mnuOnlineHelp
        '
        Me.mnuOnlineHelp.Index = 0
        Me.mnuOnlineHelp.Text = "&User's manual"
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
        'ctxMenu
        '
        Me.ctxMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRestore})
        '
        'mnuRestore
        '
        Me.mnuRestore.Index = 0
        Me.mnuRestore.Text = "&Restore"
        '
        'grpLocation
        '
        Me.grpLocation.Controls.Add(Me.btnBrowse)
        Me.grpLocation.Controls.Add(Me.txtTemplate)
        Me.grpLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpLocation.Location = New System.Drawing.Point(24, 16)
        Me.grpLocation.Name = "grpLocation"
        Me.grpLocation.Size = New System.Drawing.Size(369, 64)
        Me.grpLocation.TabIndex = 3
        Me.grpLocation.TabStop = False
        Me.grpLocation.Text = "Choose a template:"
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(328, 23)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(32, 20)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "..."
        '
        'txtTemplate
        '
        Me.txtTemplate.Location = New System.Drawing.Point(8, 24)
        Me.txtTemplate.Name = "txtTemplate"
        Me.txtTemplate.Size = New System.Drawing.Size(315, 20)
        Me.txtTemplate.TabIndex = 0
        Me.txtTemplate.Text = "txtTemplate"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(432, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(432, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbDoNotOpen)
        Me.GroupBox1.Controls.Add(Me.chkBi)
        Me.GroupBox1.Controls.Add(Me.chkAttach)
        Me.GroupBox1.Controls.Add(Me.rbOpen)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(24, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(368, 116)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select an action:"
        '
        'rbDoNotOpen
        '
        Me.rbDoNotOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDoNotOpen.Location = New System.Drawing.Point(25, 44)
        Me.rbDoNotOpen.Name = "rbDoNotOpen"
        Me.rbDoNotOpen.Size = New System.Drawing.Size(281, 16)
        Me.rbDoNotOpen.TabIndex = 10
        Me.rbDoNotOpen.Text = "Do not open the document. Simply create it and:"
        '
        'chkBi
        '
        Me.chkBi.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBi.Location = New System.Drawing.Point(72, 87)
        Me.chkBi.Name = "chkBi"
        Me.chkBi.Size = New System.Drawing.Size(288, 16)
        Me.chkBi.TabIndex = 1
        Me.chkBi.Text = "Update the current contact (bi-directional template only)."
        '
        'chkAttach
        '
        Me.chkAttach.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAttach.Location = New System.Drawing.Point(72, 67)
        Me.chkAttach.Name = "chkAttach"
        Me.chkAttach.Size = New System.Drawing.Size(200, 16)
        Me.chkAttach.TabIndex = 0
        Me.chkAttach.Text = "Attach it to the current contact."
        '
        'rbOpen
        '
        Me.rbOpen.Checked = True
        Me.rbOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOpen.Location = New System.Drawing.Point(25, 21)
        Me.rbOpen.Name = "rbOpen"
        Me.rbOpen.Size = New System.Drawing.Size(176, 15)
        Me.rbOpen.TabIndex = 9
        Me.rbOpen.TabStop = True
        Me.rbOpen.Text = "Open the document in Excel"
        '
        'gbAutoNumber
        '
        Me.gbAutoNumber.Controls.Add(Me.txtReplacementNumber)
        Me.gbAutoNumber.Controls.Add(Me.rbNoIncrement)
        Me.gbAutoNumber.Controls.Add(Me.rbIncrement)
        Me.gbAutoNumber.Controls.Add(Me.cboAutoNumber)
        Me.gbAutoNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbAutoNumber.Location = New System.Drawing.Point(24, 215)
        Me.gbAutoNumber.Name = "gbAutoNumber"
        Me.gbAutoNumber.Size = New System.Drawing.Size(368, 80)
        Me.gbAutoNumber.TabIndex = 7
        Me.gbAutoNumber.TabStop = False
        Me.gbAutoNumber.Text = "Select an AutoNumber:"
        '
        'txtReplacementNumber
        '
        Me.txtReplacementNumber.Enabled = False
        Me.txtReplacementNumber.Location = New System.Drawing.Point(272, 48)
        Me.txtReplacementNumber.Name = "txtReplacementNumber"
        Me.txtReplacementNumber.Size = New System.Drawing.Size(80, 20)
        Me.txtReplacementNumber.TabIndex = 3
        Me.txtReplacementNumber.Text = ""
        '
        'rbNoIncrement
        '
        Me.rbNoIncrement.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbNoIncrement.Location = New System.Drawing.Point(160, 50)
        Me.rbNoIncrement.Name = "rbNoIncrement"
        Me.rbNoIncrement.Size = New System.Drawing.Size(112, 16)
        Me.rbNoIncrement.TabIndex = 2
        Me.rbNoIncrement.Text = "Use this # instead:"
        '
        'rbIncrement
        '
        Me.rbIncrement.Checked = True
        Me.rbIncrement.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbIncrement.Location = New System.Drawing.Point(160, 28)
        Me.rbIncrement.Name = "rbIncrement"
        Me.rbIncrement.Size = New System.Drawing.Size(136, 16)
        Me.rbIncrement.TabIndex = 1
        Me.rbIncrement.TabStop = True
        Me.rbIncrement.Text = "Generate new number"
        '
        'cboAutoNumber
        '
        Me.cboAutoNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoNumber.Location = New System.Drawing.Point(16, 24)
        Me.cboAutoNumber.Name = "cboAutoNumber"
        Me.cboAutoNumber.Size = New System.Drawing.Size(136, 21)
        Me.cboAutoNumber.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnMore
        '
        Me.btnMore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMore.Location = New System.Drawing.Point(433, 176)
        Me.btnMore.Name = "btnMore"
        Me.btnMore.Size = New System.Drawing.Size(64, 24)
        Me.btnMore.TabIndex = 8
        Me.btnMore.Text = "Less"
        '
        'FormMain
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(520, 312)
        Me.Controls.Add(Me.btnMore)
        Me.Controls.Add(Me.gbAutoNumber)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpLocation)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "FormMain"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excel Templates for ACT!"
        Me.grpLocation.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.gbAutoNumber.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
