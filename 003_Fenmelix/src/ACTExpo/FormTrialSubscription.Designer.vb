Namespace ACTExpo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTrialSubscription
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblRemaining = New System.Windows.Forms.Label
        Me.pgbDaysLeft = New System.Windows.Forms.ProgressBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnAccount = New System.Windows.Forms.Button
        Me.btnTry = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnRegister = New System.Windows.Forms.Button
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewSerialNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(153, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(163, 29)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Trial Version"
        '
        'lblRemaining
        '
        Me.lblRemaining.AutoSize = True
        Me.lblRemaining.Location = New System.Drawing.Point(194, 159)
        Me.lblRemaining.Name = "lblRemaining"
        Me.lblRemaining.Size = New System.Drawing.Size(80, 13)
        Me.lblRemaining.TabIndex = 11
        Me.lblRemaining.Text = " days remaining"
        '
        'pgbDaysLeft
        '
        Me.pgbDaysLeft.Location = New System.Drawing.Point(12, 132)
        Me.pgbDaysLeft.Maximum = 21
        Me.pgbDaysLeft.Name = "pgbDaysLeft"
        Me.pgbDaysLeft.Size = New System.Drawing.Size(445, 24)
        Me.pgbDaysLeft.Step = 1
        Me.pgbDaysLeft.TabIndex = 10
        Me.pgbDaysLeft.Value = 21
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(445, 32)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Note that you will not have to download another version or reinstall the product." & _
            " Once the product is registered, it will be fully operational."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(445, 32)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "This version is fully functional but limited to 21 days. To run the add-on after " & _
            "the trial period has expired, click on Register Now."
        '
        'btnAccount
        '
        Me.btnAccount.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAccount.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAccount.Location = New System.Drawing.Point(86, 185)
        Me.btnAccount.Name = "btnAccount"
        Me.btnAccount.Size = New System.Drawing.Size(296, 24)
        Me.btnAccount.TabIndex = 15
        Me.btnAccount.Text = "Enter your Fenmelix Account Credentials..."
        '
        'btnTry
        '
        Me.btnTry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTry.Location = New System.Drawing.Point(186, 215)
        Me.btnTry.Name = "btnTry"
        Me.btnTry.Size = New System.Drawing.Size(96, 24)
        Me.btnTry.TabIndex = 14
        Me.btnTry.Text = "Continue trial"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(286, 215)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 24)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        '
        'btnRegister
        '
        Me.btnRegister.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRegister.Location = New System.Drawing.Point(86, 215)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(96, 24)
        Me.btnRegister.TabIndex = 12
        Me.btnRegister.Text = "Register Now"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewSerialNumberToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(181, 48)
        '
        'ViewSerialNumberToolStripMenuItem
        '
        Me.ViewSerialNumberToolStripMenuItem.Name = "ViewSerialNumberToolStripMenuItem"
        Me.ViewSerialNumberToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ViewSerialNumberToolStripMenuItem.Text = "View Serial Number"
        '
        'FormTrialSubscription
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(469, 252)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.btnAccount)
        Me.Controls.Add(Me.btnTry)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.lblRemaining)
        Me.Controls.Add(Me.pgbDaysLeft)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormTrialSubscription"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Trial Version"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblRemaining As System.Windows.Forms.Label
    Friend WithEvents pgbDaysLeft As System.Windows.Forms.ProgressBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnAccount As System.Windows.Forms.Button
    Friend WithEvents btnTry As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ViewSerialNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
