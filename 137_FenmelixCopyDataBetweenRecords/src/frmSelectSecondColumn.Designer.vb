<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectSecondColumn
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CboACTFields1 = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.CboACTFields1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTFields1.Location = New System.Drawing.Point(12, 12)
        Me.CboACTFields1.Name = "CboACTFields1"
        Me.CboACTFields1.Size = New System.Drawing.Size(260, 21)
        Me.btnOK.Location = New System.Drawing.Point(116, 45)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Text = "OK"
        Me.btnCancel.Location = New System.Drawing.Point(197, 45)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.ClientSize = New System.Drawing.Size(284, 80)
        Me.Controls.Add(Me.CboACTFields1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSelectSecondColumn"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select the second column's field"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents CboACTFields1 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
