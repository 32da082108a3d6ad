<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferences))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpLocation = New System.Windows.Forms.GroupBox()
        Me.sfDefaultDocumentFolder = New Fenmelix.ACTExpo.SelectFolderControl()
        Me.sfDefaultTemplateFolder = New Fenmelix.ACTExpo.SelectFolderControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkAllUsers = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkForceCurrency = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnDeleteFrequent = New System.Windows.Forms.Button()
        Me.btnAddFrequent = New System.Windows.Forms.Button()
        Me.lstFrequents = New System.Windows.Forms.ListBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpLocation.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(527, 44)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(527, 15)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'grpLocation
        '
        Me.grpLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLocation.Controls.Add(Me.sfDefaultDocumentFolder)
        Me.grpLocation.Controls.Add(Me.sfDefaultTemplateFolder)
        Me.grpLocation.Controls.Add(Me.Label2)
        Me.grpLocation.Controls.Add(Me.Label1)
        Me.grpLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpLocation.Location = New System.Drawing.Point(12, 12)
        Me.grpLocation.Name = "grpLocation"
        Me.grpLocation.Size = New System.Drawing.Size(489, 138)
        Me.grpLocation.TabIndex = 4
        Me.grpLocation.TabStop = False
        Me.grpLocation.Text = "Default Locations:"
        '
        'sfDefaultDocumentFolder
        '
        Me.sfDefaultDocumentFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sfDefaultDocumentFolder.Description = Nothing
        Me.sfDefaultDocumentFolder.FolderPath = ""
        Me.sfDefaultDocumentFolder.Location = New System.Drawing.Point(14, 100)
        Me.sfDefaultDocumentFolder.Name = "sfDefaultDocumentFolder"
        Me.sfDefaultDocumentFolder.Size = New System.Drawing.Size(457, 20)
        Me.sfDefaultDocumentFolder.TabIndex = 13
        '
        'sfDefaultTemplateFolder
        '
        Me.sfDefaultTemplateFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sfDefaultTemplateFolder.Description = Nothing
        Me.sfDefaultTemplateFolder.FolderPath = ""
        Me.sfDefaultTemplateFolder.Location = New System.Drawing.Point(14, 46)
        Me.sfDefaultTemplateFolder.Name = "sfDefaultTemplateFolder"
        Me.sfDefaultTemplateFolder.Size = New System.Drawing.Size(457, 20)
        Me.sfDefaultTemplateFolder.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(14, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Default Document Location:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(14, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Default Form Folder:"
        '
        'chkAllUsers
        '
        Me.chkAllUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAllUsers.AutoSize = True
        Me.chkAllUsers.Checked = True
        Me.chkAllUsers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllUsers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllUsers.Location = New System.Drawing.Point(12, 410)
        Me.chkAllUsers.Name = "chkAllUsers"
        Me.chkAllUsers.Size = New System.Drawing.Size(257, 18)
        Me.chkAllUsers.TabIndex = 11
        Me.chkAllUsers.Text = "Apply preferences to all users (of this computer)."
        Me.chkAllUsers.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkForceCurrency)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(12, 156)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(489, 68)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Formatting:"
        '
        'chkForceCurrency
        '
        Me.chkForceCurrency.AutoSize = True
        Me.chkForceCurrency.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkForceCurrency.Location = New System.Drawing.Point(17, 30)
        Me.chkForceCurrency.Name = "chkForceCurrency"
        Me.chkForceCurrency.Size = New System.Drawing.Size(328, 18)
        Me.chkForceCurrency.TabIndex = 0
        Me.chkForceCurrency.Text = "Force Currency Field to 2 decimals places right of the separator"
        Me.chkForceCurrency.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnDeleteFrequent)
        Me.GroupBox2.Controls.Add(Me.btnAddFrequent)
        Me.GroupBox2.Controls.Add(Me.lstFrequents)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(12, 230)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(490, 161)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Frequently-used Forms (populate the main window dropdown):"
        '
        'btnDeleteFrequent
        '
        Me.btnDeleteFrequent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteFrequent.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteFrequent.Location = New System.Drawing.Point(418, 57)
        Me.btnDeleteFrequent.Name = "btnDeleteFrequent"
        Me.btnDeleteFrequent.Size = New System.Drawing.Size(53, 23)
        Me.btnDeleteFrequent.TabIndex = 5
        Me.btnDeleteFrequent.Text = "Delete"
        Me.btnDeleteFrequent.UseVisualStyleBackColor = True
        '
        'btnAddFrequent
        '
        Me.btnAddFrequent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddFrequent.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddFrequent.Location = New System.Drawing.Point(418, 28)
        Me.btnAddFrequent.Name = "btnAddFrequent"
        Me.btnAddFrequent.Size = New System.Drawing.Size(53, 23)
        Me.btnAddFrequent.TabIndex = 4
        Me.btnAddFrequent.Text = "Add..."
        Me.btnAddFrequent.UseVisualStyleBackColor = True
        '
        'lstFrequents
        '
        Me.lstFrequents.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstFrequents.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lstFrequents.FormattingEnabled = True
        Me.lstFrequents.Location = New System.Drawing.Point(14, 28)
        Me.lstFrequents.Name = "lstFrequents"
        Me.lstFrequents.Size = New System.Drawing.Size(398, 108)
        Me.lstFrequents.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMoveUp, Me.mnuMoveDown})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(139, 48)
        '
        'mnuMoveUp
        '
        Me.mnuMoveUp.Name = "mnuMoveUp"
        Me.mnuMoveUp.Size = New System.Drawing.Size(138, 22)
        Me.mnuMoveUp.Text = "Move Up"
        '
        'mnuMoveDown
        '
        Me.mnuMoveDown.Name = "mnuMoveDown"
        Me.mnuMoveDown.Size = New System.Drawing.Size(138, 22)
        Me.mnuMoveDown.Text = "Move Down"
        '
        'frmPreferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(626, 449)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkAllUsers)
        Me.Controls.Add(Me.grpLocation)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        Me.grpLocation.ResumeLayout(False)
        Me.grpLocation.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents grpLocation As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAllUsers As System.Windows.Forms.CheckBox
    Friend WithEvents sfDefaultTemplateFolder As Fenmelix.ACTExpo.SelectFolderControl
    Friend WithEvents sfDefaultDocumentFolder As Fenmelix.ACTExpo.SelectFolderControl
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents chkForceCurrency As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btnDeleteFrequent As Button
    Friend WithEvents btnAddFrequent As Button
    Friend WithEvents lstFrequents As ListBox
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents mnuMoveUp As ToolStripMenuItem
    Friend WithEvents mnuMoveDown As ToolStripMenuItem
End Class
