<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpLocation As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnBrowseTemplate As System.Windows.Forms.Button
    Friend WithEvents txtDataFolder As Fenmelix.ACTExpo.Controls.PathTextbox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAdminAdmin As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpLocation = New System.Windows.Forms.GroupBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDifferentAPIKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBrowseTemplate = New System.Windows.Forms.Button()
        Me.txtDataFolder = New Fenmelix.ACTExpo.Controls.PathTextbox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkColorize = New System.Windows.Forms.CheckBox()
        Me.chkStageNumber = New System.Windows.Forms.CheckBox()
        Me.chkAdminAdmin = New System.Windows.Forms.CheckBox()
        Me.grpLocation.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(396, 18)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(396, 46)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        '
        'grpLocation
        '
        Me.grpLocation.ContextMenuStrip = Me.ContextMenuStrip1
        Me.grpLocation.Controls.Add(Me.btnBrowseTemplate)
        Me.grpLocation.Controls.Add(Me.txtDataFolder)
        Me.grpLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpLocation.Location = New System.Drawing.Point(14, 11)
        Me.grpLocation.Name = "grpLocation"
        Me.grpLocation.Size = New System.Drawing.Size(371, 71)
        Me.grpLocation.TabIndex = 2
        Me.grpLocation.TabStop = False
        Me.grpLocation.Text = "Data Folder:"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDifferentAPIKey})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(284, 26)
        '
        'mnuDifferentAPIKey
        '
        Me.mnuDifferentAPIKey.Name = "mnuDifferentAPIKey"
        Me.mnuDifferentAPIKey.Size = New System.Drawing.Size(283, 22)
        Me.mnuDifferentAPIKey.Text = "Use a different API Key for this database"
        '
        'btnBrowseTemplate
        '
        Me.btnBrowseTemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseTemplate.Location = New System.Drawing.Point(327, 29)
        Me.btnBrowseTemplate.Name = "btnBrowseTemplate"
        Me.btnBrowseTemplate.Size = New System.Drawing.Size(32, 20)
        Me.btnBrowseTemplate.TabIndex = 1
        Me.btnBrowseTemplate.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseTemplate, "Click to browse for a file")
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtDataFolder.Location = New System.Drawing.Point(11, 29)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(312, 20)
        Me.txtDataFolder.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GroupBox2.Controls.Add(Me.chkColorize)
        Me.GroupBox2.Controls.Add(Me.chkStageNumber)
        Me.GroupBox2.Controls.Add(Me.chkAdminAdmin)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(14, 95)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(445, 129)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options:"
        '
        'chkColorize
        '
        Me.chkColorize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkColorize.Location = New System.Drawing.Point(13, 90)
        Me.chkColorize.Name = "chkColorize"
        Me.chkColorize.Size = New System.Drawing.Size(360, 24)
        Me.chkColorize.TabIndex = 1
        Me.chkColorize.Text = "Always Colorcode the Opportunity List View (if Alerts are defined)"
        '
        'chkStageNumber
        '
        Me.chkStageNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkStageNumber.Location = New System.Drawing.Point(13, 60)
        Me.chkStageNumber.Name = "chkStageNumber"
        Me.chkStageNumber.Size = New System.Drawing.Size(360, 24)
        Me.chkStageNumber.TabIndex = 0
        Me.chkStageNumber.Text = "Add the Stage Number to the Stage Name"
        '
        'chkAdminAdmin
        '
        Me.chkAdminAdmin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAdminAdmin.Location = New System.Drawing.Point(13, 30)
        Me.chkAdminAdmin.Name = "chkAdminAdmin"
        Me.chkAdminAdmin.Size = New System.Drawing.Size(360, 24)
        Me.chkAdminAdmin.TabIndex = 0
        Me.chkAdminAdmin.Text = "Only users with Admin rights can edit/delete records."
        '
        'frmPreferences
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(475, 239)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.grpLocation)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.grpLocation.ResumeLayout(False)
        Me.grpLocation.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDifferentAPIKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkStageNumber As System.Windows.Forms.CheckBox
    Friend WithEvents chkColorize As System.Windows.Forms.CheckBox
End Class
