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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMapFields = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNamingConvention = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoAttach = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoNumber = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoNumbers = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPreferences = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuIntegrate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOrderNow = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOnlineHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbAttach = New System.Windows.Forms.Label
        Me.rbDoNotOpen = New System.Windows.Forms.RadioButton
        Me.rbOpen = New System.Windows.Forms.RadioButton
        Me.gbAutoNumber = New System.Windows.Forms.GroupBox
        Me.txtReplacementNumber = New System.Windows.Forms.TextBox
        Me.rbUseBypassNumber = New System.Windows.Forms.RadioButton
        Me.rbUseNextNumber = New System.Windows.Forms.RadioButton
        Me.cboAutoNumber = New System.Windows.Forms.ComboBox
        Me.grpLocation = New System.Windows.Forms.GroupBox
        Me.cboTemplate = New System.Windows.Forms.ComboBox
        Me.btnMore = New System.Windows.Forms.Button
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbAutoNumber.SuspendLayout()
        Me.grpLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(504, 44)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "Run"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(504, 73)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.mnuOrderNow, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(607, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMapFields, Me.mnuNamingConvention, Me.mnuAutoAttach, Me.mnuAutoNumber})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.FileToolStripMenuItem.Text = "Settings"
        '
        'mnuMapFields
        '
        Me.mnuMapFields.Name = "mnuMapFields"
        Me.mnuMapFields.Size = New System.Drawing.Size(194, 22)
        Me.mnuMapFields.Text = "Map Fields..."
        '
        'mnuNamingConvention
        '
        Me.mnuNamingConvention.Name = "mnuNamingConvention"
        Me.mnuNamingConvention.Size = New System.Drawing.Size(194, 22)
        Me.mnuNamingConvention.Text = "Naming Convention..."
        '
        'mnuAutoAttach
        '
        Me.mnuAutoAttach.Name = "mnuAutoAttach"
        Me.mnuAutoAttach.Size = New System.Drawing.Size(194, 22)
        Me.mnuAutoAttach.Text = "Attachment Settings..."
        '
        'mnuAutoNumber
        '
        Me.mnuAutoNumber.Name = "mnuAutoNumber"
        Me.mnuAutoNumber.Size = New System.Drawing.Size(194, 22)
        Me.mnuAutoNumber.Text = "Default AutoNumber..."
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoNumbers, Me.ToolStripSeparator2, Me.mnuPreferences, Me.ToolStripSeparator4, Me.mnuIntegrate})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'mnuAutoNumbers
        '
        Me.mnuAutoNumbers.Name = "mnuAutoNumbers"
        Me.mnuAutoNumbers.Size = New System.Drawing.Size(185, 22)
        Me.mnuAutoNumbers.Text = "AutoNumbers..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(182, 6)
        '
        'mnuPreferences
        '
        Me.mnuPreferences.Name = "mnuPreferences"
        Me.mnuPreferences.Size = New System.Drawing.Size(185, 22)
        Me.mnuPreferences.Text = "Preferences..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(182, 6)
        '
        'mnuIntegrate
        '
        Me.mnuIntegrate.Name = "mnuIntegrate"
        Me.mnuIntegrate.Size = New System.Drawing.Size(185, 22)
        Me.mnuIntegrate.Text = "&Integrate with ACT!..."
        '
        'mnuOrderNow
        '
        Me.mnuOrderNow.Name = "mnuOrderNow"
        Me.mnuOrderNow.Size = New System.Drawing.Size(77, 20)
        Me.mnuOrderNow.Text = "Order Now"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOnlineHelp, Me.mnuUpdate, Me.ToolStripSeparator3, Me.mnuAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'mnuOnlineHelp
        '
        Me.mnuOnlineHelp.Name = "mnuOnlineHelp"
        Me.mnuOnlineHelp.Size = New System.Drawing.Size(165, 22)
        Me.mnuOnlineHelp.Text = "Online Help"
        '
        'mnuUpdate
        '
        Me.mnuUpdate.Name = "mnuUpdate"
        Me.mnuUpdate.Size = New System.Drawing.Size(165, 22)
        Me.mnuUpdate.Text = "Check for update"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(162, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(165, 22)
        Me.mnuAbout.Text = "About..."
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(428, 27)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(27, 20)
        Me.btnBrowse.TabIndex = 4
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lbAttach)
        Me.GroupBox1.Controls.Add(Me.rbDoNotOpen)
        Me.GroupBox1.Controls.Add(Me.rbOpen)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(18, 109)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(461, 94)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select an action:"
        '
        'lbAttach
        '
        Me.lbAttach.AutoSize = True
        Me.lbAttach.Location = New System.Drawing.Point(40, 63)
        Me.lbAttach.Name = "lbAttach"
        Me.lbAttach.Size = New System.Drawing.Size(168, 13)
        Me.lbAttach.TabIndex = 11
        Me.lbAttach.Text = "Attach it directly to the current {0}."
        '
        'rbDoNotOpen
        '
        Me.rbDoNotOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDoNotOpen.Location = New System.Drawing.Point(25, 44)
        Me.rbDoNotOpen.Name = "rbDoNotOpen"
        Me.rbDoNotOpen.Size = New System.Drawing.Size(335, 16)
        Me.rbDoNotOpen.TabIndex = 10
        Me.rbDoNotOpen.Text = "Do not open the document"
        '
        'rbOpen
        '
        Me.rbOpen.Checked = True
        Me.rbOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOpen.Location = New System.Drawing.Point(25, 21)
        Me.rbOpen.Name = "rbOpen"
        Me.rbOpen.Size = New System.Drawing.Size(335, 15)
        Me.rbOpen.TabIndex = 9
        Me.rbOpen.TabStop = True
        Me.rbOpen.Text = "Open the document"
        '
        'gbAutoNumber
        '
        Me.gbAutoNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbAutoNumber.Controls.Add(Me.txtReplacementNumber)
        Me.gbAutoNumber.Controls.Add(Me.rbUseBypassNumber)
        Me.gbAutoNumber.Controls.Add(Me.rbUseNextNumber)
        Me.gbAutoNumber.Controls.Add(Me.cboAutoNumber)
        Me.gbAutoNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbAutoNumber.Location = New System.Drawing.Point(18, 215)
        Me.gbAutoNumber.Name = "gbAutoNumber"
        Me.gbAutoNumber.Size = New System.Drawing.Size(463, 80)
        Me.gbAutoNumber.TabIndex = 8
        Me.gbAutoNumber.TabStop = False
        Me.gbAutoNumber.Text = "Select an AutoNumber:"
        '
        'txtReplacementNumber
        '
        Me.txtReplacementNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReplacementNumber.Enabled = False
        Me.txtReplacementNumber.Location = New System.Drawing.Point(358, 45)
        Me.txtReplacementNumber.Name = "txtReplacementNumber"
        Me.txtReplacementNumber.Size = New System.Drawing.Size(50, 20)
        Me.txtReplacementNumber.TabIndex = 3
        '
        'rbUseBypassNumber
        '
        Me.rbUseBypassNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbUseBypassNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbUseBypassNumber.Location = New System.Drawing.Point(246, 47)
        Me.rbUseBypassNumber.Name = "rbUseBypassNumber"
        Me.rbUseBypassNumber.Size = New System.Drawing.Size(112, 16)
        Me.rbUseBypassNumber.TabIndex = 2
        Me.rbUseBypassNumber.Text = "Use this # instead:"
        '
        'rbUseNextNumber
        '
        Me.rbUseNextNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbUseNextNumber.Checked = True
        Me.rbUseNextNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbUseNextNumber.Location = New System.Drawing.Point(246, 25)
        Me.rbUseNextNumber.Name = "rbUseNextNumber"
        Me.rbUseNextNumber.Size = New System.Drawing.Size(136, 16)
        Me.rbUseNextNumber.TabIndex = 1
        Me.rbUseNextNumber.TabStop = True
        Me.rbUseNextNumber.Text = "Generate new number"
        '
        'cboAutoNumber
        '
        Me.cboAutoNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAutoNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboAutoNumber.Location = New System.Drawing.Point(24, 26)
        Me.cboAutoNumber.Name = "cboAutoNumber"
        Me.cboAutoNumber.Size = New System.Drawing.Size(208, 21)
        Me.cboAutoNumber.TabIndex = 0
        '
        'grpLocation
        '
        Me.grpLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLocation.Controls.Add(Me.cboTemplate)
        Me.grpLocation.Controls.Add(Me.btnBrowse)
        Me.grpLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpLocation.Location = New System.Drawing.Point(18, 36)
        Me.grpLocation.Name = "grpLocation"
        Me.grpLocation.Size = New System.Drawing.Size(461, 64)
        Me.grpLocation.TabIndex = 9
        Me.grpLocation.TabStop = False
        Me.grpLocation.Text = "PDF Form:"
        '
        'cboTemplate
        '
        Me.cboTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTemplate.FormattingEnabled = True
        Me.cboTemplate.Location = New System.Drawing.Point(24, 27)
        Me.cboTemplate.Name = "cboTemplate"
        Me.cboTemplate.Size = New System.Drawing.Size(398, 21)
        Me.cboTemplate.TabIndex = 5
        '
        'btnMore
        '
        Me.btnMore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMore.Location = New System.Drawing.Point(504, 179)
        Me.btnMore.Name = "btnMore"
        Me.btnMore.Size = New System.Drawing.Size(75, 24)
        Me.btnMore.TabIndex = 10
        Me.btnMore.Text = "Less"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(607, 307)
        Me.Controls.Add(Me.btnMore)
        Me.Controls.Add(Me.grpLocation)
        Me.Controls.Add(Me.gbAutoNumber)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Act! to PDF Forms"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbAutoNumber.ResumeLayout(False)
        Me.gbAutoNumber.PerformLayout()
        Me.grpLocation.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMapFields As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNamingConvention As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoAttach As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoNumber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoNumbers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbAttach As System.Windows.Forms.Label
    Friend WithEvents rbDoNotOpen As System.Windows.Forms.RadioButton
    Friend WithEvents rbOpen As System.Windows.Forms.RadioButton
    Friend WithEvents gbAutoNumber As System.Windows.Forms.GroupBox
    Friend WithEvents txtReplacementNumber As System.Windows.Forms.TextBox
    Friend WithEvents rbUseBypassNumber As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseNextNumber As System.Windows.Forms.RadioButton
    Friend WithEvents cboAutoNumber As System.Windows.Forms.ComboBox
    Friend WithEvents grpLocation As System.Windows.Forms.GroupBox
    Friend WithEvents btnMore As System.Windows.Forms.Button
    Friend WithEvents mnuOrderNow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuIntegrate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboTemplate As System.Windows.Forms.ComboBox
End Class
