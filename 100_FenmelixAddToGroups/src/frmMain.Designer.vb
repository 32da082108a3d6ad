Partial Class frmMain

  Private components As System.ComponentModel.IContainer

  Friend WithEvents lstIn As System.Windows.Forms.ListBox
  Friend WithEvents tvwGroups As System.Windows.Forms.TreeView
  Friend WithEvents btnOK As System.Windows.Forms.Button
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents gbIn As System.Windows.Forms.GroupBox
  Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
  Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
  Friend WithEvents gbTvw As System.Windows.Forms.GroupBox
  Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
  Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
  Friend WithEvents btnRemove As System.Windows.Forms.Button
  Friend WithEvents btnClearAll As System.Windows.Forms.Button

  '--------------------------------------------------------------------------------------
  ' Name: Dispose
  ' Date: 28-Feb-2008
  '--------------------------------------------------------------------------------------
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  '--------------------------------------------------------------------------------------
  ' Name: InitializeComponent
  ' Date: 28-Feb-2008
  '--------------------------------------------------------------------------------------
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
    Me.gbIn = New System.Windows.Forms.GroupBox
    Me.btnClearAll = New System.Windows.Forms.Button
    Me.btnRemove = New System.Windows.Forms.Button
    Me.lstIn = New System.Windows.Forms.ListBox
    Me.gbTvw = New System.Windows.Forms.GroupBox
    Me.tvwGroups = New System.Windows.Forms.TreeView
    Me.btnOK = New System.Windows.Forms.Button
    Me.btnCancel = New System.Windows.Forms.Button
    Me.MainMenu1 = New System.Windows.Forms.MainMenu
    Me.MenuItem2 = New System.Windows.Forms.MenuItem
    Me.mnuManual = New System.Windows.Forms.MenuItem
    Me.MenuItem4 = New System.Windows.Forms.MenuItem
    Me.mnuAbout = New System.Windows.Forms.MenuItem
    Me.gbIn.SuspendLayout()
    Me.gbTvw.SuspendLayout()
    Me.SuspendLayout()
    '
    'gbIn
    '
    Me.gbIn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.gbIn.Controls.Add(Me.btnClearAll)
    Me.gbIn.Controls.Add(Me.btnRemove)
    Me.gbIn.Controls.Add(Me.lstIn)
    Me.gbIn.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.gbIn.Location = New System.Drawing.Point(16, 16)
    Me.gbIn.Name = "gbIn"
    Me.gbIn.Size = New System.Drawing.Size(340, 128)
    Me.gbIn.TabIndex = 6
    Me.gbIn.TabStop = False
    Me.gbIn.Text = "Groups to which the contact belongs:"
    '
    'btnClearAll
    '
    Me.btnClearAll.Anchor = System.Windows.Forms.AnchorStyles.Right
    Me.btnClearAll.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnClearAll.Location = New System.Drawing.Point(276, 56)
    Me.btnClearAll.Name = "btnClearAll"
    Me.btnClearAll.Size = New System.Drawing.Size(56, 24)
    Me.btnClearAll.TabIndex = 7
    Me.btnClearAll.Text = "Clear All"
    '
    'btnRemove
    '
    Me.btnRemove.Anchor = System.Windows.Forms.AnchorStyles.Right
    Me.btnRemove.Enabled = False
    Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnRemove.Location = New System.Drawing.Point(276, 27)
    Me.btnRemove.Name = "btnRemove"
    Me.btnRemove.Size = New System.Drawing.Size(56, 24)
    Me.btnRemove.TabIndex = 6
    Me.btnRemove.Text = "Remove"
    '
    'lstIn
    '
    Me.lstIn.AllowDrop = True
    Me.lstIn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lstIn.BackColor = System.Drawing.Color.White
    Me.lstIn.Location = New System.Drawing.Point(16, 27)
    Me.lstIn.Name = "lstIn"
    Me.lstIn.Size = New System.Drawing.Size(256, 82)
    Me.lstIn.Sorted = True
    Me.lstIn.TabIndex = 5
    '
    'gbTvw
    '
    Me.gbTvw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.gbTvw.Controls.Add(Me.tvwGroups)
    Me.gbTvw.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.gbTvw.Location = New System.Drawing.Point(16, 152)
    Me.gbTvw.Name = "gbTvw"
    Me.gbTvw.Size = New System.Drawing.Size(340, 220)
    Me.gbTvw.TabIndex = 8
    Me.gbTvw.TabStop = False
    Me.gbTvw.Text = "Drag and drop groups to the list above to add the contact to them:"
    '
    'tvwGroups
    '
    Me.tvwGroups.AllowDrop = True
    Me.tvwGroups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tvwGroups.HideSelection = False
    Me.tvwGroups.ImageIndex = -1
    Me.tvwGroups.Location = New System.Drawing.Point(16, 24)
    Me.tvwGroups.Name = "tvwGroups"
    Me.tvwGroups.SelectedImageIndex = -1
    Me.tvwGroups.Size = New System.Drawing.Size(308, 185)
    Me.tvwGroups.TabIndex = 0
    '
    'btnOK
    '
    Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnOK.Location = New System.Drawing.Point(120, 385)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(64, 24)
    Me.btnOK.TabIndex = 9
    Me.btnOK.Text = "OK"
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnCancel.Location = New System.Drawing.Point(192, 385)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(64, 24)
    Me.btnCancel.TabIndex = 10
    Me.btnCancel.Text = "Cancel"
    '
    'MainMenu1
    '
    Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2})
    '
    'MenuItem2
    '
    Me.MenuItem2.Index = 0
    Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.MenuItem4, Me.mnuAbout})
    Me.MenuItem2.Text = "Help"
    '
    'mnuManual
    '
    Me.mnuManual.Index = 0
    Me.mnuManual.Text = "User's manual"
    '
    'MenuItem4
    '
    Me.MenuItem4.Index = 1
    Me.MenuItem4.Text = "-"
    '
    'mnuAbout
    '
    Me.mnuAbout.Index = 2
    Me.mnuAbout.Text = "About..."
    '
    'frmMain
    '
    Me.AllowDrop = True
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(372, 425)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.gbTvw)
    Me.Controls.Add(Me.gbIn)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Menu = Me.MainMenu1
    Me.MinimumSize = New System.Drawing.Size(380, 450)
    Me.Name = "frmMain"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "AddToGroups"
    Me.gbIn.ResumeLayout(False)
    Me.gbTvw.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
