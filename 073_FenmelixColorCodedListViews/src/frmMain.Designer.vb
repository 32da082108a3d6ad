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
        Me.btnApplyToView = New System.Windows.Forms.Button()
        Me.cboSchemes = New System.Windows.Forms.ComboBox()
        Me.btnDefaults = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuRules = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDeleteRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRulesets = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewRuleSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditRuleSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDeleteRuleSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSchemes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDuplicate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SynchronizationEnvironmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.IntegrateWithActToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlineHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnEditRule = New System.Windows.Forms.Button()
        Me.btnApplyRuleToView = New System.Windows.Forms.Button()
        Me.cboRules = New System.Windows.Forms.ComboBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnApplyToView
        '
        Me.btnApplyToView.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApplyToView.Location = New System.Drawing.Point(310, 30)
        Me.btnApplyToView.Name = "btnApplyToView"
        Me.btnApplyToView.Size = New System.Drawing.Size(86, 23)
        Me.btnApplyToView.TabIndex = 0
        Me.btnApplyToView.Text = "Apply to View"
        Me.btnApplyToView.UseVisualStyleBackColor = True
        '
        'cboSchemes
        '
        Me.cboSchemes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSchemes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboSchemes.FormattingEnabled = True
        Me.cboSchemes.Location = New System.Drawing.Point(16, 32)
        Me.cboSchemes.Name = "cboSchemes"
        Me.cboSchemes.Size = New System.Drawing.Size(225, 21)
        Me.cboSchemes.Sorted = True
        Me.cboSchemes.TabIndex = 0
        '
        'btnDefaults
        '
        Me.btnDefaults.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDefaults.Location = New System.Drawing.Point(310, 59)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(86, 23)
        Me.btnDefaults.TabIndex = 1
        Me.btnDefaults.Text = "Defaults..."
        Me.btnDefaults.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRules, Me.mnuRulesets, Me.mnuSchemes, Me.OptionsToolStripMenuItem, Me.OrderNowToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(450, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuRules
        '
        Me.mnuRules.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewRule, Me.mnuEditRule, Me.ToolStripSeparator5, Me.mnuDeleteRule})
        Me.mnuRules.Name = "mnuRules"
        Me.mnuRules.Size = New System.Drawing.Size(42, 20)
        Me.mnuRules.Text = "Rule"
        '
        'mnuNewRule
        '
        Me.mnuNewRule.Name = "mnuNewRule"
        Me.mnuNewRule.Size = New System.Drawing.Size(107, 22)
        Me.mnuNewRule.Text = "New..."
        '
        'mnuEditRule
        '
        Me.mnuEditRule.Name = "mnuEditRule"
        Me.mnuEditRule.Size = New System.Drawing.Size(107, 22)
        Me.mnuEditRule.Text = "Edit..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(104, 6)
        '
        'mnuDeleteRule
        '
        Me.mnuDeleteRule.Name = "mnuDeleteRule"
        Me.mnuDeleteRule.Size = New System.Drawing.Size(107, 22)
        Me.mnuDeleteRule.Text = "Delete"
        '
        'mnuRulesets
        '
        Me.mnuRulesets.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewRuleSet, Me.mnuEditRuleSet, Me.ToolStripSeparator6, Me.mnuDeleteRuleSet})
        Me.mnuRulesets.Name = "mnuRulesets"
        Me.mnuRulesets.Size = New System.Drawing.Size(58, 20)
        Me.mnuRulesets.Text = "RuleSet"
        '
        'mnuNewRuleSet
        '
        Me.mnuNewRuleSet.Name = "mnuNewRuleSet"
        Me.mnuNewRuleSet.Size = New System.Drawing.Size(107, 22)
        Me.mnuNewRuleSet.Text = "New..."
        '
        'mnuEditRuleSet
        '
        Me.mnuEditRuleSet.Name = "mnuEditRuleSet"
        Me.mnuEditRuleSet.Size = New System.Drawing.Size(107, 22)
        Me.mnuEditRuleSet.Text = "Edit..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(104, 6)
        '
        'mnuDeleteRuleSet
        '
        Me.mnuDeleteRuleSet.Name = "mnuDeleteRuleSet"
        Me.mnuDeleteRuleSet.Size = New System.Drawing.Size(107, 22)
        Me.mnuDeleteRuleSet.Text = "Delete"
        '
        'mnuSchemes
        '
        Me.mnuSchemes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuEdit, Me.ToolStripSeparator4, Me.mnuDuplicate, Me.ToolStripSeparator1, Me.mnuDelete})
        Me.mnuSchemes.Name = "mnuSchemes"
        Me.mnuSchemes.Size = New System.Drawing.Size(61, 20)
        Me.mnuSchemes.Text = "Scheme"
        '
        'mnuNew
        '
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Size = New System.Drawing.Size(133, 22)
        Me.mnuNew.Text = "New..."
        '
        'mnuEdit
        '
        Me.mnuEdit.Enabled = False
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(133, 22)
        Me.mnuEdit.Text = "Edit..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(130, 6)
        '
        'mnuDuplicate
        '
        Me.mnuDuplicate.Enabled = False
        Me.mnuDuplicate.Name = "mnuDuplicate"
        Me.mnuDuplicate.Size = New System.Drawing.Size(133, 22)
        Me.mnuDuplicate.Text = "Duplicate..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(130, 6)
        '
        'mnuDelete
        '
        Me.mnuDelete.Enabled = False
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(133, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreferencesToolStripMenuItem, Me.SynchronizationEnvironmentToolStripMenuItem, Me.ToolStripSeparator2, Me.IntegrateWithActToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        Me.PreferencesToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.PreferencesToolStripMenuItem.Text = "Preferences..."
        '
        'SynchronizationEnvironmentToolStripMenuItem
        '
        Me.SynchronizationEnvironmentToolStripMenuItem.Name = "SynchronizationEnvironmentToolStripMenuItem"
        Me.SynchronizationEnvironmentToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.SynchronizationEnvironmentToolStripMenuItem.Text = "Synchronization Environment..."
        Me.SynchronizationEnvironmentToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(236, 6)
        '
        'IntegrateWithActToolStripMenuItem
        '
        Me.IntegrateWithActToolStripMenuItem.Name = "IntegrateWithActToolStripMenuItem"
        Me.IntegrateWithActToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.IntegrateWithActToolStripMenuItem.Text = "Integrate with Act!"
        '
        'OrderNowToolStripMenuItem
        '
        Me.OrderNowToolStripMenuItem.Name = "OrderNowToolStripMenuItem"
        Me.OrderNowToolStripMenuItem.Size = New System.Drawing.Size(77, 20)
        Me.OrderNowToolStripMenuItem.Text = "Order Now"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnlineHelpToolStripMenuItem, Me.CheckForUpdateToolStripMenuItem, Me.ToolStripSeparator3, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'OnlineHelpToolStripMenuItem
        '
        Me.OnlineHelpToolStripMenuItem.Name = "OnlineHelpToolStripMenuItem"
        Me.OnlineHelpToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.OnlineHelpToolStripMenuItem.Text = "Online Help"
        '
        'CheckForUpdateToolStripMenuItem
        '
        Me.CheckForUpdateToolStripMenuItem.Name = "CheckForUpdateToolStripMenuItem"
        Me.CheckForUpdateToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.CheckForUpdateToolStripMenuItem.Text = "Check for update"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(162, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.AboutToolStripMenuItem.Text = "About..."
        '
        'btnEdit
        '
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEdit.Location = New System.Drawing.Point(247, 32)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(37, 21)
        Me.btnEdit.TabIndex = 4
        Me.btnEdit.Text = "..."
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnEditRule
        '
        Me.btnEditRule.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditRule.Location = New System.Drawing.Point(247, 32)
        Me.btnEditRule.Name = "btnEditRule"
        Me.btnEditRule.Size = New System.Drawing.Size(37, 21)
        Me.btnEditRule.TabIndex = 8
        Me.btnEditRule.Text = "..."
        Me.btnEditRule.UseVisualStyleBackColor = True
        '
        'btnApplyRuleToView
        '
        Me.btnApplyRuleToView.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApplyRuleToView.Location = New System.Drawing.Point(310, 30)
        Me.btnApplyRuleToView.Name = "btnApplyRuleToView"
        Me.btnApplyRuleToView.Size = New System.Drawing.Size(86, 23)
        Me.btnApplyRuleToView.TabIndex = 5
        Me.btnApplyRuleToView.Text = "Apply to View"
        Me.btnApplyRuleToView.UseVisualStyleBackColor = True
        '
        'cboRules
        '
        Me.cboRules.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRules.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboRules.FormattingEnabled = True
        Me.cboRules.Location = New System.Drawing.Point(16, 32)
        Me.cboRules.Name = "cboRules"
        Me.cboRules.Size = New System.Drawing.Size(225, 21)
        Me.cboRules.Sorted = True
        Me.cboRules.TabIndex = 6
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(12, 27)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(425, 143)
        Me.TabControl1.TabIndex = 7
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.btnApplyRuleToView)
        Me.TabPage2.Controls.Add(Me.btnEditRule)
        Me.TabPage2.Controls.Add(Me.cboRules)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(417, 117)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Rules"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Rules for the active view:"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.btnDefaults)
        Me.TabPage1.Controls.Add(Me.btnEdit)
        Me.TabPage1.Controls.Add(Me.cboSchemes)
        Me.TabPage1.Controls.Add(Me.btnApplyToView)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(417, 117)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Schemes"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Schemes:"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 183)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ColorCoded Listviews"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnApplyToView As System.Windows.Forms.Button
    Friend WithEvents cboSchemes As System.Windows.Forms.ComboBox
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuSchemes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDuplicate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderNowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SynchronizationEnvironmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IntegrateWithActToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OnlineHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRules As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDeleteRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRulesets As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRuleSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditRuleSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDeleteRuleSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEditRule As System.Windows.Forms.Button
    Friend WithEvents btnApplyRuleToView As System.Windows.Forms.Button
    Friend WithEvents cboRules As System.Windows.Forms.ComboBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
