<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptinSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptinSettings))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.rbRegular = New System.Windows.Forms.RadioButton
        Me.rbDouble = New System.Windows.Forms.RadioButton
        Me.btnEdit = New System.Windows.Forms.Button
        Me.cboForms = New System.Windows.Forms.ComboBox
        Me.lbFormName = New System.Windows.Forms.Label
        Me.gbDoubleOptinSettings1 = New System.Windows.Forms.GroupBox
        Me.label13 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnHTMLThankYou = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbDoubleOptinSettings1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(398, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(398, 41)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'rbRegular
        '
        Me.rbRegular.AutoSize = True
        Me.rbRegular.Checked = True
        Me.rbRegular.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbRegular.Location = New System.Drawing.Point(18, 56)
        Me.rbRegular.Name = "rbRegular"
        Me.rbRegular.Size = New System.Drawing.Size(94, 17)
        Me.rbRegular.TabIndex = 2
        Me.rbRegular.TabStop = True
        Me.rbRegular.Text = "Regular Opt-In"
        Me.rbRegular.UseVisualStyleBackColor = True
        '
        'rbDouble
        '
        Me.rbDouble.AutoSize = True
        Me.rbDouble.Location = New System.Drawing.Point(18, 79)
        Me.rbDouble.Name = "rbDouble"
        Me.rbDouble.Size = New System.Drawing.Size(91, 17)
        Me.rbDouble.TabIndex = 3
        Me.rbDouble.Text = "Double Opt-In"
        Me.rbDouble.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(254, 54)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(123, 23)
        Me.btnEdit.TabIndex = 4
        Me.btnEdit.Text = "E-mail Settings..."
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'cboForms
        '
        Me.cboForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForms.FormattingEnabled = True
        Me.cboForms.Location = New System.Drawing.Point(59, 12)
        Me.cboForms.Name = "cboForms"
        Me.cboForms.Size = New System.Drawing.Size(326, 21)
        Me.cboForms.Sorted = True
        Me.cboForms.TabIndex = 10
        '
        'lbFormName
        '
        Me.lbFormName.AutoSize = True
        Me.lbFormName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFormName.Location = New System.Drawing.Point(15, 15)
        Me.lbFormName.Name = "lbFormName"
        Me.lbFormName.Size = New System.Drawing.Size(38, 13)
        Me.lbFormName.TabIndex = 9
        Me.lbFormName.Text = "Form:"
        '
        'gbDoubleOptinSettings1
        '
        Me.gbDoubleOptinSettings1.Controls.Add(Me.label13)
        Me.gbDoubleOptinSettings1.Controls.Add(Me.Label3)
        Me.gbDoubleOptinSettings1.Controls.Add(Me.btnHTMLThankYou)
        Me.gbDoubleOptinSettings1.Controls.Add(Me.Label8)
        Me.gbDoubleOptinSettings1.Controls.Add(Me.btnEdit)
        Me.gbDoubleOptinSettings1.Location = New System.Drawing.Point(8, 82)
        Me.gbDoubleOptinSettings1.Name = "gbDoubleOptinSettings1"
        Me.gbDoubleOptinSettings1.Size = New System.Drawing.Size(465, 94)
        Me.gbDoubleOptinSettings1.TabIndex = 5
        Me.gbDoubleOptinSettings1.TabStop = False
        Me.gbDoubleOptinSettings1.Text = "Settings:"
        '
        'label13
        '
        Me.label13.BackColor = System.Drawing.Color.Transparent
        Me.label13.Image = CType(resources.GetObject("label13.Image"), System.Drawing.Image)
        Me.label13.Location = New System.Drawing.Point(214, 23)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(19, 23)
        Me.label13.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.label13, resources.GetString("label13.ToolTip"))
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(162, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "E-mail to invite to Second Opt-In:"
        '
        'btnHTMLThankYou
        '
        Me.btnHTMLThankYou.Location = New System.Drawing.Point(254, 23)
        Me.btnHTMLThankYou.Name = "btnHTMLThankYou"
        Me.btnHTMLThankYou.Size = New System.Drawing.Size(123, 23)
        Me.btnHTMLThankYou.TabIndex = 28
        Me.btnHTMLThankYou.Text = "Edit Message..."
        Me.btnHTMLThankYou.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(27, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(181, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Thank You Message after first opt-in:"
        '
        'frmOptinSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(485, 190)
        Me.Controls.Add(Me.rbRegular)
        Me.Controls.Add(Me.rbDouble)
        Me.Controls.Add(Me.cboForms)
        Me.Controls.Add(Me.lbFormName)
        Me.Controls.Add(Me.gbDoubleOptinSettings1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptinSettings"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Opt-in Settings"
        Me.gbDoubleOptinSettings1.ResumeLayout(False)
        Me.gbDoubleOptinSettings1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbRegular As System.Windows.Forms.RadioButton
    Friend WithEvents rbDouble As System.Windows.Forms.RadioButton
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents cboForms As System.Windows.Forms.ComboBox
    Friend WithEvents lbFormName As System.Windows.Forms.Label
    Friend WithEvents gbDoubleOptinSettings1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnHTMLThankYou As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents label13 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
