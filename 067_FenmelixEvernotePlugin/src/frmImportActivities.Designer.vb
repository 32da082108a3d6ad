Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportActivities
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
        Me.lstNotebooks = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkDeleteEvernoteNote = New System.Windows.Forms.CheckBox()
        Me.chkOnlyPast = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lstNotebooks
        '
        Me.lstNotebooks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstNotebooks.FormattingEnabled = True
        Me.lstNotebooks.Location = New System.Drawing.Point(12, 39)
        Me.lstNotebooks.Name = "lstNotebooks"
        Me.lstNotebooks.Size = New System.Drawing.Size(274, 199)
        Me.lstNotebooks.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Activity Notebooks with Notes:"
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.Location = New System.Drawing.Point(312, 21)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(75, 23)
        Me.btnImport.TabIndex = 2
        Me.btnImport.Text = "Import"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(312, 50)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkDeleteEvernoteNote
        '
        Me.chkDeleteEvernoteNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDeleteEvernoteNote.AutoSize = True
        Me.chkDeleteEvernoteNote.Location = New System.Drawing.Point(12, 254)
        Me.chkDeleteEvernoteNote.Name = "chkDeleteEvernoteNote"
        Me.chkDeleteEvernoteNote.Size = New System.Drawing.Size(200, 17)
        Me.chkDeleteEvernoteNote.TabIndex = 4
        Me.chkDeleteEvernoteNote.Text = "Delete Notes in Evernote after import"
        Me.chkDeleteEvernoteNote.UseVisualStyleBackColor = True
        '
        'chkOnlyPast
        '
        Me.chkOnlyPast.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOnlyPast.AutoSize = True
        Me.chkOnlyPast.Checked = True
        Me.chkOnlyPast.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyPast.Location = New System.Drawing.Point(190, 20)
        Me.chkOnlyPast.Name = "chkOnlyPast"
        Me.chkOnlyPast.Size = New System.Drawing.Size(99, 17)
        Me.chkOnlyPast.TabIndex = 5
        Me.chkOnlyPast.Text = "Show only Past"
        Me.chkOnlyPast.UseVisualStyleBackColor = True
        '
        'frmImportActivities
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(411, 279)
        Me.Controls.Add(Me.chkOnlyPast)
        Me.Controls.Add(Me.chkDeleteEvernoteNote)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstNotebooks)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(427, 318)
        Me.Name = "frmImportActivities"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Closed Activities from Evernote"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstNotebooks As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkDeleteEvernoteNote As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlyPast As System.Windows.Forms.CheckBox

End Class
