<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuColorCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExistingActivities = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuIntegrate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOrderNow = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnlineHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.rbPriority = New System.Windows.Forms.RadioButton()
        Me.btnSettings = New System.Windows.Forms.Button()
        Me.rbActivityType = New System.Windows.Forms.RadioButton()
        Me.rbUsers = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkOn = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        '
        'Timer2
        '
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuColorCode, Me.OptionsToolStripMenuItem, Me.mnuOrderNow, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(356, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuColorCode
        '
        Me.mnuColorCode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExistingActivities})
        Me.mnuColorCode.Name = "mnuColorCode"
        Me.mnuColorCode.Size = New System.Drawing.Size(74, 20)
        Me.mnuColorCode.Text = "Colorcode"
        '
        'mnuExistingActivities
        '
        Me.mnuExistingActivities.Name = "mnuExistingActivities"
        Me.mnuExistingActivities.Size = New System.Drawing.Size(174, 22)
        Me.mnuExistingActivities.Text = "Existing Activities..."
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPreferences, Me.ToolStripSeparator2, Me.mnuIntegrate})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'mnuPreferences
        '
        Me.mnuPreferences.Name = "mnuPreferences"
        Me.mnuPreferences.Size = New System.Drawing.Size(171, 22)
        Me.mnuPreferences.Text = "Preferences"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(168, 6)
        '
        'mnuIntegrate
        '
        Me.mnuIntegrate.Name = "mnuIntegrate"
        Me.mnuIntegrate.Size = New System.Drawing.Size(171, 22)
        Me.mnuIntegrate.Text = "Integrate with Act!"
        '
        'mnuOrderNow
        '
        Me.mnuOrderNow.Name = "mnuOrderNow"
        Me.mnuOrderNow.Size = New System.Drawing.Size(77, 20)
        Me.mnuOrderNow.Text = "Order Now"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOnlineHelp, Me.mnuCheckUpdate, Me.ToolStripSeparator1, Me.mnuAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'mnuOnlineHelp
        '
        Me.mnuOnlineHelp.Name = "mnuOnlineHelp"
        Me.mnuOnlineHelp.Size = New System.Drawing.Size(165, 22)
        Me.mnuOnlineHelp.Text = "Online help"
        '
        'mnuCheckUpdate
        '
        Me.mnuCheckUpdate.Name = "mnuCheckUpdate"
        Me.mnuCheckUpdate.Size = New System.Drawing.Size(165, 22)
        Me.mnuCheckUpdate.Text = "Check for update"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(162, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(165, 22)
        Me.mnuAbout.Text = "About..."
        '
        'rbPriority
        '
        Me.rbPriority.AutoSize = True
        Me.rbPriority.Checked = True
        Me.rbPriority.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbPriority.Location = New System.Drawing.Point(30, 6)
        Me.rbPriority.Name = "rbPriority"
        Me.rbPriority.Size = New System.Drawing.Size(62, 18)
        Me.rbPriority.TabIndex = 6
        Me.rbPriority.TabStop = True
        Me.rbPriority.Text = "Priority"
        Me.rbPriority.UseVisualStyleBackColor = True
        '
        'btnSettings
        '
        Me.btnSettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSettings.Location = New System.Drawing.Point(264, 69)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(75, 23)
        Me.btnSettings.TabIndex = 5
        Me.btnSettings.Text = "Settings..."
        Me.btnSettings.UseVisualStyleBackColor = True
        '
        'rbActivityType
        '
        Me.rbActivityType.AutoSize = True
        Me.rbActivityType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbActivityType.Location = New System.Drawing.Point(30, 52)
        Me.rbActivityType.Name = "rbActivityType"
        Me.rbActivityType.Size = New System.Drawing.Size(55, 18)
        Me.rbActivityType.TabIndex = 1
        Me.rbActivityType.Text = "Type"
        Me.rbActivityType.UseVisualStyleBackColor = True
        '
        'rbUsers
        '
        Me.rbUsers.AutoSize = True
        Me.rbUsers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbUsers.Location = New System.Drawing.Point(30, 29)
        Me.rbUsers.Name = "rbUsers"
        Me.rbUsers.Size = New System.Drawing.Size(100, 18)
        Me.rbUsers.TabIndex = 0
        Me.rbUsers.Text = "Scheduled For"
        Me.rbUsers.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(264, 40)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'chkOn
        '
        Me.chkOn.AutoSize = True
        Me.chkOn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOn.Location = New System.Drawing.Point(24, 40)
        Me.chkOn.Name = "chkOn"
        Me.chkOn.Size = New System.Drawing.Size(174, 18)
        Me.chkOn.TabIndex = 7
        Me.chkOn.Text = "Colorcode activities based on:"
        Me.chkOn.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbActivityType)
        Me.Panel1.Controls.Add(Me.rbUsers)
        Me.Panel1.Controls.Add(Me.rbPriority)
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(12, 63)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(216, 79)
        Me.Panel1.TabIndex = 8
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(356, 154)
        Me.Controls.Add(Me.btnSettings)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.chkOn)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuColorCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExistingActivities As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOrderNow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCheckUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSettings As System.Windows.Forms.Button
    Friend WithEvents rbActivityType As System.Windows.Forms.RadioButton
    Friend WithEvents rbUsers As System.Windows.Forms.RadioButton
    Friend WithEvents rbPriority As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuIntegrate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkOn As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
