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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferences))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDoNotLoadTreeview = New System.Windows.Forms.CheckBox()
        Me.chkDisplayOnlyTopLevel = New System.Windows.Forms.CheckBox()
        Me.chkNoContactCount = New System.Windows.Forms.CheckBox()
        Me.chkLoadLastLookup = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnBrowseTemplate = New System.Windows.Forms.Button()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkNeverSave = New System.Windows.Forms.CheckBox()
        Me.chkAllUsers = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkDoNotUseOLE = New System.Windows.Forms.CheckBox()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDoNotLoadTreeview)
        Me.GroupBox1.Controls.Add(Me.chkDisplayOnlyTopLevel)
        Me.GroupBox1.Controls.Add(Me.chkNoContactCount)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(12, 86)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 106)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optimization:"
        '
        'chkDoNotLoadTreeview
        '
        Me.chkDoNotLoadTreeview.AutoSize = True
        Me.chkDoNotLoadTreeview.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDoNotLoadTreeview.Location = New System.Drawing.Point(27, 53)
        Me.chkDoNotLoadTreeview.Name = "chkDoNotLoadTreeview"
        Me.chkDoNotLoadTreeview.Size = New System.Drawing.Size(240, 18)
        Me.chkDoNotLoadTreeview.TabIndex = 2
        Me.chkDoNotLoadTreeview.Text = "At startup, do not load any group in treeview"
        Me.chkDoNotLoadTreeview.UseVisualStyleBackColor = True
        '
        'chkDisplayOnlyTopLevel
        '
        Me.chkDisplayOnlyTopLevel.AutoSize = True
        Me.chkDisplayOnlyTopLevel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDisplayOnlyTopLevel.Location = New System.Drawing.Point(27, 30)
        Me.chkDisplayOnlyTopLevel.Name = "chkDisplayOnlyTopLevel"
        Me.chkDisplayOnlyTopLevel.Size = New System.Drawing.Size(218, 18)
        Me.chkDisplayOnlyTopLevel.TabIndex = 1
        Me.chkDisplayOnlyTopLevel.Text = "At startup, display only top level groups "
        Me.chkDisplayOnlyTopLevel.UseVisualStyleBackColor = True
        '
        'chkNoContactCount
        '
        Me.chkNoContactCount.AutoSize = True
        Me.chkNoContactCount.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNoContactCount.Location = New System.Drawing.Point(27, 76)
        Me.chkNoContactCount.Name = "chkNoContactCount"
        Me.chkNoContactCount.Size = New System.Drawing.Size(128, 18)
        Me.chkNoContactCount.TabIndex = 0
        Me.chkNoContactCount.Text = "Hide contact counts"
        Me.chkNoContactCount.UseVisualStyleBackColor = True
        '
        'chkLoadLastLookup
        '
        Me.chkLoadLastLookup.AutoSize = True
        Me.chkLoadLastLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLoadLastLookup.Location = New System.Drawing.Point(27, 19)
        Me.chkLoadLastLookup.Name = "chkLoadLastLookup"
        Me.chkLoadLastLookup.Size = New System.Drawing.Size(157, 18)
        Me.chkLoadLastLookup.TabIndex = 3
        Me.chkLoadLastLookup.Text = "Load last lookup at startup"
        Me.chkLoadLastLookup.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(419, 54)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 26)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(419, 22)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 26)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnBrowseTemplate)
        Me.GroupBox2.Controls.Add(Me.txtFolder)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(392, 68)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Stored lookups folder:"
        '
        'btnBrowseTemplate
        '
        Me.btnBrowseTemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseTemplate.Location = New System.Drawing.Point(354, 30)
        Me.btnBrowseTemplate.Name = "btnBrowseTemplate"
        Me.btnBrowseTemplate.Size = New System.Drawing.Size(32, 20)
        Me.btnBrowseTemplate.TabIndex = 3
        Me.btnBrowseTemplate.Text = "..."
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(27, 30)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(321, 20)
        Me.txtFolder.TabIndex = 2
        Me.txtFolder.Text = "zzzzz"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkNeverSave)
        Me.GroupBox3.Controls.Add(Me.chkLoadLastLookup)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(12, 198)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(392, 68)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Options"
        '
        'chkNeverSave
        '
        Me.chkNeverSave.AutoSize = True
        Me.chkNeverSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNeverSave.Location = New System.Drawing.Point(27, 42)
        Me.chkNeverSave.Name = "chkNeverSave"
        Me.chkNeverSave.Size = New System.Drawing.Size(269, 18)
        Me.chkNeverSave.TabIndex = 4
        Me.chkNeverSave.Text = "Never prompt me to save before creating a lookup"
        Me.chkNeverSave.UseVisualStyleBackColor = True
        '
        'chkAllUsers
        '
        Me.chkAllUsers.AutoSize = True
        Me.chkAllUsers.Checked = True
        Me.chkAllUsers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllUsers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllUsers.Location = New System.Drawing.Point(12, 378)
        Me.chkAllUsers.Name = "chkAllUsers"
        Me.chkAllUsers.Size = New System.Drawing.Size(257, 18)
        Me.chkAllUsers.TabIndex = 15
        Me.chkAllUsers.Text = "Apply preferences to all users (of this computer)."
        Me.chkAllUsers.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkDoNotUseOLE)
        Me.GroupBox4.Controls.Add(Me.btnTest)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(12, 280)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(391, 87)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "OLE/DB"
        '
        'chkDoNotUseOLE
        '
        Me.chkDoNotUseOLE.AutoSize = True
        Me.chkDoNotUseOLE.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDoNotUseOLE.Location = New System.Drawing.Point(27, 58)
        Me.chkDoNotUseOLE.Name = "chkDoNotUseOLE"
        Me.chkDoNotUseOLE.Size = New System.Drawing.Size(128, 18)
        Me.chkDoNotUseOLE.TabIndex = 4
        Me.chkDoNotUseOLE.Text = "Do not use OLE/DB"
        Me.chkDoNotUseOLE.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTest.Location = New System.Drawing.Point(27, 24)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(321, 23)
        Me.btnTest.TabIndex = 0
        Me.btnTest.Text = "Test Connection to Database"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'frmPreferences
        '
        Me.ClientSize = New System.Drawing.Size(512, 407)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.chkAllUsers)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNoContactCount As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents chkDisplayOnlyTopLevel As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowseTemplate As System.Windows.Forms.Button
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkDoNotLoadTreeview As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoadLastLookup As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNeverSave As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllUsers As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDoNotUseOLE As System.Windows.Forms.CheckBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
End Class
