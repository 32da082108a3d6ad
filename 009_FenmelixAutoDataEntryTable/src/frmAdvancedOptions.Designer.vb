<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvancedOptions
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkCurrentRecordOff = New System.Windows.Forms.CheckBox
        Me.chkRefreshBefore = New System.Windows.Forms.CheckBox
        Me.chkSaveAfter = New System.Windows.Forms.CheckBox
        Me.chkSaveBefore = New System.Windows.Forms.CheckBox
        Me.chkRefreshAfter = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(23, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(259, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Do not check these options, unless instructed to do so by technical support."
        '
        'chkCurrentRecordOff
        '
        Me.chkCurrentRecordOff.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCurrentRecordOff.Location = New System.Drawing.Point(26, 165)
        Me.chkCurrentRecordOff.Name = "chkCurrentRecordOff"
        Me.chkCurrentRecordOff.Size = New System.Drawing.Size(120, 18)
        Me.chkCurrentRecordOff.TabIndex = 10
        Me.chkCurrentRecordOff.Text = "Current Record Off"
        '
        'chkRefreshBefore
        '
        Me.chkRefreshBefore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRefreshBefore.Location = New System.Drawing.Point(26, 117)
        Me.chkRefreshBefore.Name = "chkRefreshBefore"
        Me.chkRefreshBefore.Size = New System.Drawing.Size(120, 18)
        Me.chkRefreshBefore.TabIndex = 9
        Me.chkRefreshBefore.Text = "Refresh view before"
        '
        'chkSaveAfter
        '
        Me.chkSaveAfter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSaveAfter.Location = New System.Drawing.Point(26, 96)
        Me.chkSaveAfter.Name = "chkSaveAfter"
        Me.chkSaveAfter.Size = New System.Drawing.Size(114, 15)
        Me.chkSaveAfter.TabIndex = 7
        Me.chkSaveAfter.Text = "Save record after"
        '
        'chkSaveBefore
        '
        Me.chkSaveBefore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSaveBefore.Location = New System.Drawing.Point(26, 69)
        Me.chkSaveBefore.Name = "chkSaveBefore"
        Me.chkSaveBefore.Size = New System.Drawing.Size(114, 21)
        Me.chkSaveBefore.TabIndex = 8
        Me.chkSaveBefore.Text = "Save record before"
        '
        'chkRefreshAfter
        '
        Me.chkRefreshAfter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRefreshAfter.Location = New System.Drawing.Point(26, 141)
        Me.chkRefreshAfter.Name = "chkRefreshAfter"
        Me.chkRefreshAfter.Size = New System.Drawing.Size(120, 18)
        Me.chkRefreshAfter.TabIndex = 6
        Me.chkRefreshAfter.Text = "Refresh view after"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(313, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(313, 53)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmAdvancedOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(406, 204)
        Me.Controls.Add(Me.chkCurrentRecordOff)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkRefreshBefore)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkSaveAfter)
        Me.Controls.Add(Me.chkSaveBefore)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkRefreshAfter)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdvancedOptions"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advanced Options"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkCurrentRecordOff As System.Windows.Forms.CheckBox
    Friend WithEvents chkRefreshBefore As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveAfter As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveBefore As System.Windows.Forms.CheckBox
    Friend WithEvents chkRefreshAfter As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
