Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboView As System.Windows.Forms.ComboBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents gpbSettings As System.Windows.Forms.GroupBox
    Friend WithEvents cboFloating As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents colHeader0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cboDefaultLayout As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnStealth As System.Windows.Forms.Button
    Friend WithEvents ntfTray As System.Windows.Forms.NotifyIcon
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRestore As System.Windows.Forms.MenuItem
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents mnuStartup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIntegrate As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CboACTFields As Global.CboACTFields
    Friend WithEvents lvwLayouts As ListViewWCombo
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormMain))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuOptions = New System.Windows.Forms.MenuItem()
        Me.mnuStartup = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuIntegrate = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.ntfTray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ctxMenu = New System.Windows.Forms.ContextMenu()
        Me.mnuRestore = New System.Windows.Forms.MenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboView = New System.Windows.Forms.ComboBox()
        Me.gpbSettings = New System.Windows.Forms.GroupBox()
        Me.CboACTFields = New Global.CboACTFields()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboDefaultLayout = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboFloating = New System.Windows.Forms.ComboBox()
        Me.lvwLayouts = New ListViewWCombo()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.colHeader0 = New System.Windows.Forms.ColumnHeader()
        Me.colHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.btnStealth = New System.Windows.Forms.Button()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.gpbSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(392, 56)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(96, 24)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "&Close"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOptions, Me.mnuStartup, Me.MenuItem3, Me.mnuIntegrate})
        Me.MenuItem1.Text = "&Options"
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 0
        Me.mnuOptions.Text = "Settings &File..."
        '
        'mnuStartup
        '
        Me.mnuStartup.Index = 1
        Me.mnuStartup.Text = "&Startup Options..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'mnuIntegrate
        '
        Me.mnuIntegrate.Index = 3
        Me.mnuIntegrate.Text = "&Integrate with ACT!..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.MenuItem5, Me.mnuAbout})
        Me.MenuItem2.Text = "&Help"
        '
        'mnuOnlineHelp
        '
        Me.mnuOnlineHelp.Index = 0
        Me.mnuOnlineHelp.Text = "&Owner's manual"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "&About..."
        '
        'ntfTray
        '
        Me.ntfTray.ContextMenu = Me.ctxMenu
        Me.ntfTray.Text = "LayoutSwitch"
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboView)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 64)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pick an ACT! view:"
        '
        'cboView
        '
        Me.cboView.Location = New System.Drawing.Point(16, 24)
        Me.cboView.Name = "cboView"
        Me.cboView.Size = New System.Drawing.Size(184, 21)
        Me.cboView.TabIndex = 0
        '
        'gpbSettings
        '
        Me.gpbSettings.Controls.Add(Me.CboACTFields)
        Me.gpbSettings.Controls.Add(Me.btnSave)
        Me.gpbSettings.Controls.Add(Me.Label2)
        Me.gpbSettings.Controls.Add(Me.cboDefaultLayout)
        Me.gpbSettings.Controls.Add(Me.Label1)
        Me.gpbSettings.Controls.Add(Me.cboFloating)
        Me.gpbSettings.Controls.Add(Me.lvwLayouts)
        Me.gpbSettings.Enabled = False
        Me.gpbSettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gpbSettings.Location = New System.Drawing.Point(16, 96)
        Me.gpbSettings.Name = "gpbSettings"
        Me.gpbSettings.Size = New System.Drawing.Size(472, 304)
        Me.gpbSettings.TabIndex = 6
        Me.gpbSettings.TabStop = False
        Me.gpbSettings.Text = "GroupBox2"
        '
        'CboACTFields
        '
        Me.CboACTFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTFields.Location = New System.Drawing.Point(16, 48)
        Me.CboACTFields.Name = "CboACTFields"
        Me.CboACTFields.ShowAnnualEventFields = True
        Me.CboACTFields.ShowCalculatedFields = True
        Me.CboACTFields.ShowCharacterFields = True
        Me.CboACTFields.ShowCurrencyFields = True
        Me.CboACTFields.ShowDateFields = True
        Me.CboACTFields.ShowDateTimeFields = True
        Me.CboACTFields.ShowDecimalFields = True
        Me.CboACTFields.ShowDropDownFieldsOnly = True
        Me.CboACTFields.ShowEMailFields = True
        Me.CboACTFields.ShowInitialCapsFields = True
        Me.CboACTFields.ShowLowercaseFields = True
        Me.CboACTFields.ShowMemoFields = True
        Me.CboACTFields.ShowNumberFields = True
        Me.CboACTFields.ShowPhoneFields = True
        Me.CboACTFields.ShowPictureFields = True
        Me.CboACTFields.ShowUppercaseFields = True
        Me.CboACTFields.ShowURLFields = True
        Me.CboACTFields.ShowYesNoFields = True
        Me.CboACTFields.Size = New System.Drawing.Size(440, 21)
        Me.CboACTFields.Sorted = True
        Me.CboACTFields.TabIndex = 13
        Me.CboACTFields.TypeOfField = Global.CboACTFields.ACTFieldType.Contact
        '
        'btnSave
        '
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(192, 272)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 24)
        Me.btnSave.TabIndex = 12
        Me.btnSave.Text = "&Save"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(16, 243)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(193, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Default Layout (if no layout specified):"
        '
        'cboDefaultLayout
        '
        Me.cboDefaultLayout.Location = New System.Drawing.Point(216, 240)
        Me.cboDefaultLayout.Name = "cboDefaultLayout"
        Me.cboDefaultLayout.Size = New System.Drawing.Size(240, 21)
        Me.cboDefaultLayout.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Select a reference field:"
        '
        'cboFloating
        '
        Me.cboFloating.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloating.Location = New System.Drawing.Point(376, 208)
        Me.cboFloating.Name = "cboFloating"
        Me.cboFloating.Size = New System.Drawing.Size(72, 21)
        Me.cboFloating.TabIndex = 6
        Me.cboFloating.Visible = False
        '
        'lvwLayouts
        '
        Me.lvwLayouts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvwLayouts.FullRowSelect = True
        Me.lvwLayouts.GridLines = True
        Me.lvwLayouts.Location = New System.Drawing.Point(16, 80)
        Me.lvwLayouts.Name = "lvwLayouts"
        Me.lvwLayouts.Size = New System.Drawing.Size(440, 152)
        Me.lvwLayouts.SmallImageList = Me.ImageList1
        Me.lvwLayouts.TabIndex = 14
        Me.lvwLayouts.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "If value of reference field is:"
        Me.ColumnHeader3.Width = 150
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Use this layout:"
        Me.ColumnHeader4.Width = 265
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(1, 20)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnStealth
        '
        Me.btnStealth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStealth.Location = New System.Drawing.Point(392, 24)
        Me.btnStealth.Name = "btnStealth"
        Me.btnStealth.Size = New System.Drawing.Size(96, 24)
        Me.btnStealth.TabIndex = 8
        Me.btnStealth.Text = "&Stealth Mode"
        '
        'FormMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(504, 417)
        Me.Controls.Add(Me.btnStealth)
        Me.Controls.Add(Me.gpbSettings)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "FormMain"
        Me.Text = "LayoutSwitch"
        Me.GroupBox1.ResumeLayout(False)
        Me.gpbSettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
