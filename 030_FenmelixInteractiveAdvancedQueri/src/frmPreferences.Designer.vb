<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkRememberValues = New System.Windows.Forms.CheckBox()
        Me.btnBrowseFolder = New System.Windows.Forms.Button()
        Me.txtDataFolder = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkRegularExtensions = New System.Windows.Forms.CheckBox()
        Me.chkNoMenu = New System.Windows.Forms.CheckBox()
        Me.chkAllUsers = New System.Windows.Forms.CheckBox()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(447, 15)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(447, 46)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkRememberValues)
        Me.GroupBox1.Controls.Add(Me.btnBrowseFolder)
        Me.GroupBox1.Controls.Add(Me.txtDataFolder)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkRegularExtensions)
        Me.GroupBox1.Controls.Add(Me.chkNoMenu)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(425, 221)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options:"
        '
        'chkRememberValues
        '
        Me.chkRememberValues.AutoSize = True
        Me.chkRememberValues.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRememberValues.Location = New System.Drawing.Point(11, 187)
        Me.chkRememberValues.Name = "chkRememberValues"
        Me.chkRememberValues.Size = New System.Drawing.Size(213, 18)
        Me.chkRememberValues.TabIndex = 7
        Me.chkRememberValues.Text = "Remember the values of the last query"
        Me.chkRememberValues.UseVisualStyleBackColor = True
        '
        'btnBrowseFolder
        '
        Me.btnBrowseFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseFolder.Location = New System.Drawing.Point(377, 59)
        Me.btnBrowseFolder.Name = "btnBrowseFolder"
        Me.btnBrowseFolder.Size = New System.Drawing.Size(29, 20)
        Me.btnBrowseFolder.TabIndex = 6
        Me.btnBrowseFolder.Text = "..."
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Location = New System.Drawing.Point(11, 59)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(360, 20)
        Me.txtDataFolder.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(139, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Location of the Data Folder:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(29, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(269, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "ie. use .QRY instead of .QRI, .CRY instead of .CRI, etc."
        '
        'chkRegularExtensions
        '
        Me.chkRegularExtensions.AutoSize = True
        Me.chkRegularExtensions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRegularExtensions.Location = New System.Drawing.Point(11, 140)
        Me.chkRegularExtensions.Name = "chkRegularExtensions"
        Me.chkRegularExtensions.Size = New System.Drawing.Size(290, 18)
        Me.chkRegularExtensions.TabIndex = 2
        Me.chkRegularExtensions.Text = "Use ACT! regular file extension when saving query files"
        Me.chkRegularExtensions.UseVisualStyleBackColor = True
        '
        'chkNoMenu
        '
        Me.chkNoMenu.AutoSize = True
        Me.chkNoMenu.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNoMenu.Location = New System.Drawing.Point(11, 104)
        Me.chkNoMenu.Name = "chkNoMenu"
        Me.chkNoMenu.Size = New System.Drawing.Size(218, 18)
        Me.chkNoMenu.TabIndex = 1
        Me.chkNoMenu.Text = "Add a ""Queries"" Menu to the Menu Bar"
        Me.chkNoMenu.UseVisualStyleBackColor = True
        '
        'chkAllUsers
        '
        Me.chkAllUsers.AutoSize = True
        Me.chkAllUsers.Checked = True
        Me.chkAllUsers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllUsers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllUsers.Location = New System.Drawing.Point(12, 249)
        Me.chkAllUsers.Name = "chkAllUsers"
        Me.chkAllUsers.Size = New System.Drawing.Size(257, 18)
        Me.chkAllUsers.TabIndex = 13
        Me.chkAllUsers.Text = "Apply preferences to all users (of this computer)."
        Me.chkAllUsers.UseVisualStyleBackColor = True
        '
        'frmPreferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 278)
        Me.Controls.Add(Me.chkAllUsers)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkRegularExtensions As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoMenu As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents txtDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkAllUsers As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkRememberValues As System.Windows.Forms.CheckBox
End Class
