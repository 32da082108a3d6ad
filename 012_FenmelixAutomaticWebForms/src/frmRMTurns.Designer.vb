<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMTurns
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.CboACTUsers1 = New Fenmelix.ACTExpo.Controls.cboACTUsers
        Me.lstUsers = New System.Windows.Forms.CheckedListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ucNextPosition = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        CType(Me.ucNextPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(253, 41)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 27
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(253, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 26
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'CboACTUsers1
        '
        Me.CboACTUsers1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTUsers1.FormattingEnabled = True
        Me.CboACTUsers1.Location = New System.Drawing.Point(111, 270)
        Me.CboACTUsers1.Name = "CboACTUsers1"
        Me.CboACTUsers1.ShowActiveUsers = True
        Me.CboACTUsers1.ShowAdministratorRole = True
        Me.CboACTUsers1.ShowBrowseRole = True
        Me.CboACTUsers1.ShowInactiveUsers = True
        Me.CboACTUsers1.ShowManagerRole = True
        Me.CboACTUsers1.ShowRestrictedRole = True
        Me.CboACTUsers1.ShowStandardRole = True
        Me.CboACTUsers1.Size = New System.Drawing.Size(121, 21)
        Me.CboACTUsers1.Sorted = True
        Me.CboACTUsers1.TabIndex = 28
        Me.CboACTUsers1.Visible = False
        '
        'lstUsers
        '
        Me.lstUsers.CheckOnClick = True
        Me.lstUsers.FormattingEnabled = True
        Me.lstUsers.Location = New System.Drawing.Point(12, 27)
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.Size = New System.Drawing.Size(220, 259)
        Me.lstUsers.TabIndex = 29
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Check the users you want included:"
        '
        'ucNextPosition
        '
        Me.ucNextPosition.Location = New System.Drawing.Point(116, 296)
        Me.ucNextPosition.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.ucNextPosition.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ucNextPosition.Name = "ucNextPosition"
        Me.ucNextPosition.Size = New System.Drawing.Size(43, 20)
        Me.ucNextPosition.TabIndex = 32
        Me.ucNextPosition.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 299)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Next Position Used:"
        '
        'frmRMTurns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(350, 328)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ucNextPosition)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstUsers)
        Me.Controls.Add(Me.CboACTUsers1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRMTurns"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Turns"
        CType(Me.ucNextPosition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents CboACTUsers1 As Fenmelix.ACTExpo.Controls.cboACTUsers
    Friend WithEvents lstUsers As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ucNextPosition As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
