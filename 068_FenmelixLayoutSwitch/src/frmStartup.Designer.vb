<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStartup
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbStartupMain As System.Windows.Forms.RadioButton
    Friend WithEvents rbStartupStealth As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkACTStartup As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmStartup))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbStartupStealth = New System.Windows.Forms.RadioButton
        Me.rbStartupMain = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkACTStartup = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbStartupStealth)
        Me.GroupBox1.Controls.Add(Me.rbStartupMain)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 80)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 80)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "When LayoutSwitch starts:"
        '
        'rbStartupStealth
        '
        Me.rbStartupStealth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStartupStealth.Location = New System.Drawing.Point(24, 48)
        Me.rbStartupStealth.Name = "rbStartupStealth"
        Me.rbStartupStealth.Size = New System.Drawing.Size(160, 24)
        Me.rbStartupStealth.TabIndex = 1
        Me.rbStartupStealth.Text = "Go directly to Stealth mode"
        '
        'rbStartupMain
        '
        Me.rbStartupMain.Checked = True
        Me.rbStartupMain.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStartupMain.Location = New System.Drawing.Point(24, 24)
        Me.rbStartupMain.Name = "rbStartupMain"
        Me.rbStartupMain.Size = New System.Drawing.Size(152, 24)
        Me.rbStartupMain.TabIndex = 0
        Me.rbStartupMain.TabStop = True
        Me.rbStartupMain.Text = "Display the main window"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(352, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(352, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkACTStartup)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 56)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "When ACT! starts:"
        '
        'chkACTStartup
        '
        Me.chkACTStartup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkACTStartup.Location = New System.Drawing.Point(24, 24)
        Me.chkACTStartup.Name = "chkACTStartup"
        Me.chkACTStartup.Size = New System.Drawing.Size(168, 16)
        Me.chkACTStartup.TabIndex = 0
        Me.chkACTStartup.Text = "Launch LayoutSwitch"
        '
        'frmStartup
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(440, 174)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStartup"
        Me.Text = "Startup Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
