<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttachmentSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAttachmentSettings))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbDocumentFile = New System.Windows.Forms.RadioButton()
        Me.rbHistoryShortcut = New System.Windows.Forms.RadioButton()
        Me.rbHistoryFile = New System.Windows.Forms.RadioButton()
        Me.rbDocumentShortcut = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lbPDFName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbDocumentFile)
        Me.GroupBox2.Controls.Add(Me.rbHistoryShortcut)
        Me.GroupBox2.Controls.Add(Me.rbHistoryFile)
        Me.GroupBox2.Controls.Add(Me.rbDocumentShortcut)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(12, 49)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(373, 120)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "When attaching to the current record, attach to the:"
        '
        'rbDocumentFile
        '
        Me.rbDocumentFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDocumentFile.Location = New System.Drawing.Point(37, 69)
        Me.rbDocumentFile.Name = "rbDocumentFile"
        Me.rbDocumentFile.Size = New System.Drawing.Size(146, 16)
        Me.rbDocumentFile.TabIndex = 3
        Me.rbDocumentFile.Text = "Documents Tab as a File"
        '
        'rbHistoryShortcut
        '
        Me.rbHistoryShortcut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbHistoryShortcut.Location = New System.Drawing.Point(37, 44)
        Me.rbHistoryShortcut.Name = "rbHistoryShortcut"
        Me.rbHistoryShortcut.Size = New System.Drawing.Size(165, 17)
        Me.rbHistoryShortcut.TabIndex = 2
        Me.rbHistoryShortcut.Text = "History tab as a Shortcut"
        '
        'rbHistoryFile
        '
        Me.rbHistoryFile.Checked = True
        Me.rbHistoryFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbHistoryFile.Location = New System.Drawing.Point(37, 21)
        Me.rbHistoryFile.Name = "rbHistoryFile"
        Me.rbHistoryFile.Size = New System.Drawing.Size(165, 17)
        Me.rbHistoryFile.TabIndex = 1
        Me.rbHistoryFile.TabStop = True
        Me.rbHistoryFile.Text = "History tab as a File"
        '
        'rbDocumentShortcut
        '
        Me.rbDocumentShortcut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDocumentShortcut.Location = New System.Drawing.Point(37, 93)
        Me.rbDocumentShortcut.Name = "rbDocumentShortcut"
        Me.rbDocumentShortcut.Size = New System.Drawing.Size(184, 16)
        Me.rbDocumentShortcut.TabIndex = 0
        Me.rbDocumentShortcut.Text = "Documents Tab as a Shortcut"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(438, 49)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 24)
        Me.btnCancel.TabIndex = 28
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(438, 19)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(74, 24)
        Me.btnOK.TabIndex = 27
        Me.btnOK.Text = "OK"
        '
        'lbPDFName
        '
        Me.lbPDFName.AutoSize = True
        Me.lbPDFName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPDFName.Location = New System.Drawing.Point(78, 19)
        Me.lbPDFName.Name = "lbPDFName"
        Me.lbPDFName.Size = New System.Drawing.Size(63, 13)
        Me.lbPDFName.TabIndex = 30
        Me.lbPDFName.Text = "PDFName"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "PDF Form:"
        '
        'frmAttachmentSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(527, 185)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lbPDFName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAttachmentSettings"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Attachment Settings"
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbDocumentFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbHistoryShortcut As System.Windows.Forms.RadioButton
    Friend WithEvents rbHistoryFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbDocumentShortcut As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lbPDFName As Label
    Friend WithEvents Label1 As Label
End Class
