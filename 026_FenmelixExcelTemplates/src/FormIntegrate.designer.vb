<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormIntegrate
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormIntegrate))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkTask = New System.Windows.Forms.CheckBox
        Me.chkOpportunity = New System.Windows.Forms.CheckBox
        Me.chkCalendar = New System.Windows.Forms.CheckBox
        Me.chkGroup = New System.Windows.Forms.CheckBox
        Me.chkCompany = New System.Windows.Forms.CheckBox
        Me.chkCD1 = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkTask)
        Me.GroupBox1.Controls.Add(Me.chkOpportunity)
        Me.GroupBox1.Controls.Add(Me.chkCalendar)
        Me.GroupBox1.Controls.Add(Me.chkGroup)
        Me.GroupBox1.Controls.Add(Me.chkCompany)
        Me.GroupBox1.Controls.Add(Me.chkCD1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(24, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 96)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Toolbar button added to the following views:"
        '
        'chkTask
        '
        Me.chkTask.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTask.Location = New System.Drawing.Point(128, 64)
        Me.chkTask.Name = "chkTask"
        Me.chkTask.TabIndex = 6
        Me.chkTask.Text = "Task List"
        '
        'chkOpportunity
        '
        Me.chkOpportunity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOpportunity.Location = New System.Drawing.Point(264, 64)
        Me.chkOpportunity.Name = "chkOpportunity"
        Me.chkOpportunity.TabIndex = 5
        Me.chkOpportunity.Text = "Opportunity List"
        '
        'chkCalendar
        '
        Me.chkCalendar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCalendar.Location = New System.Drawing.Point(16, 64)
        Me.chkCalendar.Name = "chkCalendar"
        Me.chkCalendar.TabIndex = 4
        Me.chkCalendar.Text = "Calendar"
        '
        'chkGroup
        '
        Me.chkGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGroup.Location = New System.Drawing.Point(264, 32)
        Me.chkGroup.Name = "chkGroup"
        Me.chkGroup.TabIndex = 3
        Me.chkGroup.Text = "Group"
        '
        'chkCompany
        '
        Me.chkCompany.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCompany.Location = New System.Drawing.Point(128, 32)
        Me.chkCompany.Name = "chkCompany"
        Me.chkCompany.TabIndex = 2
        Me.chkCompany.Text = "Company"
        '
        'chkCD1
        '
        Me.chkCD1.Checked = True
        Me.chkCD1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCD1.Enabled = False
        Me.chkCD1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCD1.Location = New System.Drawing.Point(16, 32)
        Me.chkCD1.Name = "chkCD1"
        Me.chkCD1.TabIndex = 0
        Me.chkCD1.Text = "Contact"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(440, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(440, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(24, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(384, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "You will need to re-start ACT! for the changes to take effect."
        '
        'FormIntegrate
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(520, 150)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormIntegrate"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Integrate with ACT!"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkCD1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpportunity As System.Windows.Forms.CheckBox
    Friend WithEvents chkCalendar As System.Windows.Forms.CheckBox
    Friend WithEvents chkGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompany As System.Windows.Forms.CheckBox
    Friend WithEvents chkTask As System.Windows.Forms.CheckBox
End Class
