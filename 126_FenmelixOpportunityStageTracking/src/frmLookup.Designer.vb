<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLookup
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
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lstSelectedStages = New System.Windows.Forms.CheckedListBox
        Me.rbSelectedStages = New System.Windows.Forms.RadioButton
        Me.rbAnyStage = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lstLevels = New System.Windows.Forms.CheckedListBox
        Me.udDaysPassed = New System.Windows.Forms.NumericUpDown
        Me.rbSelectedLevels = New System.Windows.Forms.RadioButton
        Me.rbDaysPassed = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.udDaysPassed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(386, 21)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(386, 50)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lstSelectedStages)
        Me.GroupBox1.Controls.Add(Me.rbSelectedStages)
        Me.GroupBox1.Controls.Add(Me.rbAnyStage)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(332, 272)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Active Stage:"
        '
        'lstSelectedStages
        '
        Me.lstSelectedStages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSelectedStages.CheckOnClick = True
        Me.lstSelectedStages.FormattingEnabled = True
        Me.lstSelectedStages.Location = New System.Drawing.Point(55, 76)
        Me.lstSelectedStages.Name = "lstSelectedStages"
        Me.lstSelectedStages.Size = New System.Drawing.Size(252, 184)
        Me.lstSelectedStages.TabIndex = 7
        '
        'rbSelectedStages
        '
        Me.rbSelectedStages.AutoSize = True
        Me.rbSelectedStages.Location = New System.Drawing.Point(33, 53)
        Me.rbSelectedStages.Name = "rbSelectedStages"
        Me.rbSelectedStages.Size = New System.Drawing.Size(106, 17)
        Me.rbSelectedStages.TabIndex = 6
        Me.rbSelectedStages.Text = "Selected Stages:"
        Me.rbSelectedStages.UseVisualStyleBackColor = True
        '
        'rbAnyStage
        '
        Me.rbAnyStage.AutoSize = True
        Me.rbAnyStage.Checked = True
        Me.rbAnyStage.Location = New System.Drawing.Point(33, 29)
        Me.rbAnyStage.Name = "rbAnyStage"
        Me.rbAnyStage.Size = New System.Drawing.Size(43, 17)
        Me.rbAnyStage.TabIndex = 5
        Me.rbAnyStage.TabStop = True
        Me.rbAnyStage.Text = "Any"
        Me.rbAnyStage.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(169, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Days Passed"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.lstLevels)
        Me.GroupBox2.Controls.Add(Me.udDaysPassed)
        Me.GroupBox2.Controls.Add(Me.rbSelectedLevels)
        Me.GroupBox2.Controls.Add(Me.rbDaysPassed)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 290)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(332, 157)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Status:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(53, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "At least "
        '
        'lstLevels
        '
        Me.lstLevels.CheckOnClick = True
        Me.lstLevels.FormattingEnabled = True
        Me.lstLevels.Items.AddRange(New Object() {"Not Set", "OK (Green)", "Medium (Yellow)", "High (Red)"})
        Me.lstLevels.Location = New System.Drawing.Point(55, 79)
        Me.lstLevels.Name = "lstLevels"
        Me.lstLevels.SelectionMode = System.Windows.Forms.SelectionMode.One
        Me.lstLevels.Size = New System.Drawing.Size(127, 64)
        Me.lstLevels.TabIndex = 9
        '
        'udDaysPassed
        '
        Me.udDaysPassed.Location = New System.Drawing.Point(101, 30)
        Me.udDaysPassed.Name = "udDaysPassed"
        Me.udDaysPassed.Size = New System.Drawing.Size(60, 20)
        Me.udDaysPassed.TabIndex = 8
        Me.udDaysPassed.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'rbSelectedLevels
        '
        Me.rbSelectedLevels.AutoSize = True
        Me.rbSelectedLevels.Location = New System.Drawing.Point(33, 55)
        Me.rbSelectedLevels.Name = "rbSelectedLevels"
        Me.rbSelectedLevels.Size = New System.Drawing.Size(123, 17)
        Me.rbSelectedLevels.TabIndex = 7
        Me.rbSelectedLevels.Text = "Selected Alert Level:"
        Me.rbSelectedLevels.UseVisualStyleBackColor = True
        '
        'rbDaysPassed
        '
        Me.rbDaysPassed.AutoSize = True
        Me.rbDaysPassed.Checked = True
        Me.rbDaysPassed.Location = New System.Drawing.Point(33, 32)
        Me.rbDaysPassed.Name = "rbDaysPassed"
        Me.rbDaysPassed.Size = New System.Drawing.Size(14, 13)
        Me.rbDaysPassed.TabIndex = 6
        Me.rbDaysPassed.TabStop = True
        Me.rbDaysPassed.UseVisualStyleBackColor = True
        '
        'frmLookup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 459)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLookup"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Lookup"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.udDaysPassed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lstSelectedStages As System.Windows.Forms.CheckedListBox
    Friend WithEvents rbSelectedStages As System.Windows.Forms.RadioButton
    Friend WithEvents rbAnyStage As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstLevels As System.Windows.Forms.CheckedListBox
    Friend WithEvents udDaysPassed As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbSelectedLevels As System.Windows.Forms.RadioButton
    Friend WithEvents rbDaysPassed As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
