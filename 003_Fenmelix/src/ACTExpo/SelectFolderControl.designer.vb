Namespace ACTExpo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectFolderControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOpenFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckPermissionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.dlgFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFolder
        '
        Me.txtFolder.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtFolder.Location = New System.Drawing.Point(0, 0)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(284, 20)
        Me.txtFolder.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenFolder, Me.CheckPermissionsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(174, 48)
        '
        'mnuOpenFolder
        '
        Me.mnuOpenFolder.Name = "mnuOpenFolder"
        Me.mnuOpenFolder.Size = New System.Drawing.Size(173, 22)
        Me.mnuOpenFolder.Text = "Open Folder"
        '
        'CheckPermissionsToolStripMenuItem
        '
        Me.CheckPermissionsToolStripMenuItem.Name = "CheckPermissionsToolStripMenuItem"
        Me.CheckPermissionsToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.CheckPermissionsToolStripMenuItem.Text = "Check Permissions"
        Me.CheckPermissionsToolStripMenuItem.Visible = False
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(290, -1)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(26, 22)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'SelectFolderControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtFolder)
        Me.Name = "SelectFolderControl"
        Me.Size = New System.Drawing.Size(319, 21)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents dlgFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOpenFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckPermissionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
