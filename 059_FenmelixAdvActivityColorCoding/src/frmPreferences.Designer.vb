<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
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
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpLocation As System.Windows.Forms.GroupBox
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnBrowseTemplate As System.Windows.Forms.Button
    Friend WithEvents txtDataFolder As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferences))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpLocation = New System.Windows.Forms.GroupBox()
        Me.btnBrowseTemplate = New System.Windows.Forms.Button()
        Me.txtDataFolder = New System.Windows.Forms.TextBox()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkAllUsers = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkAllowManual = New System.Windows.Forms.CheckBox()
        Me.chkAdmin = New System.Windows.Forms.CheckBox()
        Me.grpLocation.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(396, 18)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.grpLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        'btnBrowseTemplate
        '
        Me.btnBrowseTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseTemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseTemplate.Location = New System.Drawing.Point(327, 29)
        Me.btnBrowseTemplate.Name = "btnBrowseTemplate"
        Me.btnBrowseTemplate.Size = New System.Drawing.Size(32, 20)
        Me.btnBrowseTemplate.TabIndex = 1
        Me.btnBrowseTemplate.Text = "..."
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataFolder.Location = New System.Drawing.Point(11, 29)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(312, 20)
        Me.txtDataFolder.TabIndex = 0
        '
        'chkAllUsers
        '
        Me.chkAllUsers.AutoSize = True
        Me.chkAllUsers.Checked = True
        Me.chkAllUsers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllUsers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllUsers.Location = New System.Drawing.Point(14, 167)
        Me.chkAllUsers.Name = "chkAllUsers"
        Me.chkAllUsers.Size = New System.Drawing.Size(257, 18)
        Me.chkAllUsers.TabIndex = 9
        Me.chkAllUsers.Text = "Apply preferences to all users (of this computer)."
        Me.chkAllUsers.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkAllowManual)
        Me.GroupBox1.Controls.Add(Me.chkAdmin)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(14, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(371, 71)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Administration:"
        '
        'chkAllowManual
        '
        Me.chkAllowManual.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllowManual.Location = New System.Drawing.Point(11, 41)
        Me.chkAllowManual.Name = "chkAllowManual"
        Me.chkAllowManual.Size = New System.Drawing.Size(295, 24)
        Me.chkAllowManual.TabIndex = 2
        Me.chkAllowManual.Text = "Allow users to manually change the color of an activity"
        '
        'chkAdmin
        '
        Me.chkAdmin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAdmin.Location = New System.Drawing.Point(11, 19)
        Me.chkAdmin.Name = "chkAdmin"
        Me.chkAdmin.Size = New System.Drawing.Size(295, 24)
        Me.chkAdmin.TabIndex = 1
        Me.chkAdmin.Text = "Only users with Admin rights can open the add-on"
        '
        'frmPreferences
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(475, 193)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkAllUsers)
        Me.Controls.Add(Me.grpLocation)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.grpLocation.ResumeLayout(False)
        Me.grpLocation.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkAllUsers As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllowManual As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdmin As System.Windows.Forms.CheckBox
End Class
