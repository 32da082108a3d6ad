<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectLookup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSelectLookup))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbNarrow = New System.Windows.Forms.RadioButton
        Me.rbAdd = New System.Windows.Forms.RadioButton
        Me.rbReplace = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkContactList = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbNarrow)
        Me.GroupBox1.Controls.Add(Me.rbAdd)
        Me.GroupBox1.Controls.Add(Me.rbReplace)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 104)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "For the current lookup:"
        '
        'rbNarrow
        '
        Me.rbNarrow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbNarrow.Location = New System.Drawing.Point(24, 72)
        Me.rbNarrow.Name = "rbNarrow"
        Me.rbNarrow.TabIndex = 2
        Me.rbNarrow.Text = "Narrow Lookup"
        '
        'rbAdd
        '
        Me.rbAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAdd.Location = New System.Drawing.Point(24, 48)
        Me.rbAdd.Name = "rbAdd"
        Me.rbAdd.TabIndex = 1
        Me.rbAdd.Text = "Add to Lookup"
        '
        'rbReplace
        '
        Me.rbReplace.Checked = True
        Me.rbReplace.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbReplace.Location = New System.Drawing.Point(24, 24)
        Me.rbReplace.Name = "rbReplace"
        Me.rbReplace.TabIndex = 0
        Me.rbReplace.TabStop = True
        Me.rbReplace.Text = "Replace Lookup"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(208, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(208, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'chkContactList
        '
        Me.chkContactList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkContactList.Location = New System.Drawing.Point(16, 128)
        Me.chkContactList.Name = "chkContactList"
        Me.chkContactList.Size = New System.Drawing.Size(184, 24)
        Me.chkContactList.TabIndex = 3
        Me.chkContactList.Text = "Display results in Contact List"
        '
        'frmSelectLookup
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(290, 160)
        Me.Controls.Add(Me.chkContactList)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectLookup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lookup"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbReplace As System.Windows.Forms.RadioButton
    Friend WithEvents rbAdd As System.Windows.Forms.RadioButton
    Friend WithEvents rbNarrow As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkContactList As System.Windows.Forms.CheckBox

End Class
