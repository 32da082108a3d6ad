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
        Me.chkRefreshOppview = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.udTimer = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkMoveUpOpp = New System.Windows.Forms.CheckBox()
        CType(Me.udTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkRefreshOppview
        '
        Me.chkRefreshOppview.AutoSize = True
        Me.chkRefreshOppview.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRefreshOppview.Location = New System.Drawing.Point(30, 26)
        Me.chkRefreshOppview.Name = "chkRefreshOppview"
        Me.chkRefreshOppview.Size = New System.Drawing.Size(118, 18)
        Me.chkRefreshOppview.TabIndex = 0
        Me.chkRefreshOppview.Text = "Refresh Opp View"
        Me.chkRefreshOppview.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(314, 22)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(314, 51)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'udTimer
        '
        Me.udTimer.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.udTimer.Location = New System.Drawing.Point(17, 24)
        Me.udTimer.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.udTimer.Name = "udTimer"
        Me.udTimer.Size = New System.Drawing.Size(63, 20)
        Me.udTimer.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(86, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "ms"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.udTimer)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(30, 51)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 58)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Column Width Refresh Delay"
        '
        'chkMoveUpOpp
        '
        Me.chkMoveUpOpp.AutoSize = True
        Me.chkMoveUpOpp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMoveUpOpp.Location = New System.Drawing.Point(30, 119)
        Me.chkMoveUpOpp.Name = "chkMoveUpOpp"
        Me.chkMoveUpOpp.Size = New System.Drawing.Size(187, 31)
        Me.chkMoveUpOpp.TabIndex = 6
        Me.chkMoveUpOpp.Text = "Remove title from Opp Filter Area" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(to move controls up)"
        Me.chkMoveUpOpp.UseVisualStyleBackColor = True
        '
        'frmAdvancedOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(412, 168)
        Me.Controls.Add(Me.chkMoveUpOpp)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkRefreshOppview)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdvancedOptions"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Advanced Options"
        CType(Me.udTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkRefreshOppview As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents udTimer As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMoveUpOpp As System.Windows.Forms.CheckBox
End Class
