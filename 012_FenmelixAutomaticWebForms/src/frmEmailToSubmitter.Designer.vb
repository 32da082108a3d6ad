<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailToSubmitter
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
        Me.txtSubject = New System.Windows.Forms.TextBox
        Me.txtBody = New System.Windows.Forms.TextBox
        Me.cboForms = New System.Windows.Forms.ComboBox
        Me.lbFormName = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboEmailField = New System.Windows.Forms.ComboBox
        Me.gpEmail = New System.Windows.Forms.GroupBox
        Me.btnEditSubject = New System.Windows.Forms.Button
        Me.btnEditMessage = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkEmailActive = New System.Windows.Forms.CheckBox
        Me.gpEmail.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(457, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(457, 41)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtSubject
        '
        Me.txtSubject.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSubject.Location = New System.Drawing.Point(116, 85)
        Me.txtSubject.MaxLength = 500
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.ShortcutsEnabled = False
        Me.txtSubject.Size = New System.Drawing.Size(264, 20)
        Me.txtSubject.TabIndex = 4
        '
        'txtBody
        '
        Me.txtBody.AcceptsReturn = True
        Me.txtBody.AcceptsTab = True
        Me.txtBody.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtBody.Location = New System.Drawing.Point(116, 113)
        Me.txtBody.Multiline = True
        Me.txtBody.Name = "txtBody"
        Me.txtBody.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBody.ShortcutsEnabled = False
        Me.txtBody.Size = New System.Drawing.Size(264, 78)
        Me.txtBody.TabIndex = 6
        '
        'cboForms
        '
        Me.cboForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForms.FormattingEnabled = True
        Me.cboForms.Location = New System.Drawing.Point(53, 9)
        Me.cboForms.Name = "cboForms"
        Me.cboForms.Size = New System.Drawing.Size(339, 21)
        Me.cboForms.Sorted = True
        Me.cboForms.TabIndex = 0
        '
        'lbFormName
        '
        Me.lbFormName.AutoSize = True
        Me.lbFormName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFormName.Location = New System.Drawing.Point(9, 12)
        Me.lbFormName.Name = "lbFormName"
        Me.lbFormName.Size = New System.Drawing.Size(38, 13)
        Me.lbFormName.TabIndex = 6
        Me.lbFormName.Text = "Form:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "To (E-mail Field):"
        '
        'cboEmailField
        '
        Me.cboEmailField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmailField.Enabled = False
        Me.cboEmailField.FormattingEnabled = True
        Me.cboEmailField.Location = New System.Drawing.Point(116, 56)
        Me.cboEmailField.Name = "cboEmailField"
        Me.cboEmailField.Size = New System.Drawing.Size(264, 21)
        Me.cboEmailField.TabIndex = 3
        '
        'gpEmail
        '
        Me.gpEmail.Controls.Add(Me.btnEditSubject)
        Me.gpEmail.Controls.Add(Me.btnEditMessage)
        Me.gpEmail.Controls.Add(Me.Label4)
        Me.gpEmail.Controls.Add(Me.txtBody)
        Me.gpEmail.Controls.Add(Me.Label2)
        Me.gpEmail.Controls.Add(Me.txtSubject)
        Me.gpEmail.Controls.Add(Me.txtFrom)
        Me.gpEmail.Controls.Add(Me.Label1)
        Me.gpEmail.Controls.Add(Me.cboEmailField)
        Me.gpEmail.Controls.Add(Me.Label3)
        Me.gpEmail.Location = New System.Drawing.Point(12, 54)
        Me.gpEmail.Name = "gpEmail"
        Me.gpEmail.Size = New System.Drawing.Size(432, 203)
        Me.gpEmail.TabIndex = 16
        Me.gpEmail.TabStop = False
        Me.gpEmail.Text = "Invite to Second Opt-In E-mail Settings:"
        '
        'btnEditSubject
        '
        Me.btnEditSubject.Location = New System.Drawing.Point(386, 85)
        Me.btnEditSubject.Name = "btnEditSubject"
        Me.btnEditSubject.Size = New System.Drawing.Size(26, 20)
        Me.btnEditSubject.TabIndex = 13
        Me.btnEditSubject.Text = "..."
        Me.btnEditSubject.UseVisualStyleBackColor = True
        '
        'btnEditMessage
        '
        Me.btnEditMessage.Location = New System.Drawing.Point(386, 113)
        Me.btnEditMessage.Name = "btnEditMessage"
        Me.btnEditMessage.Size = New System.Drawing.Size(26, 20)
        Me.btnEditMessage.TabIndex = 7
        Me.btnEditMessage.Text = "..."
        Me.btnEditMessage.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 118)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Message:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Subject:"
        '
        'txtFrom
        '
        Me.txtFrom.Enabled = False
        Me.txtFrom.Location = New System.Drawing.Point(116, 28)
        Me.txtFrom.MaxLength = 50
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(264, 20)
        Me.txtFrom.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "From (Your E-mail):"
        '
        'chkEmailActive
        '
        Me.chkEmailActive.AutoSize = True
        Me.chkEmailActive.Location = New System.Drawing.Point(18, 51)
        Me.chkEmailActive.Name = "chkEmailActive"
        Me.chkEmailActive.Size = New System.Drawing.Size(336, 17)
        Me.chkEmailActive.TabIndex = 1
        Me.chkEmailActive.Text = "Send an e-mail to the Form Submitter immediately after Submission"
        Me.chkEmailActive.UseVisualStyleBackColor = True
        '
        'frmEmailToSubmitter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 270)
        Me.Controls.Add(Me.chkEmailActive)
        Me.Controls.Add(Me.gpEmail)
        Me.Controls.Add(Me.cboForms)
        Me.Controls.Add(Me.lbFormName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailToSubmitter"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Email to the Submitter"
        Me.gpEmail.ResumeLayout(False)
        Me.gpEmail.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents txtBody As System.Windows.Forms.TextBox
    Friend WithEvents cboForms As System.Windows.Forms.ComboBox
    Friend WithEvents lbFormName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboEmailField As System.Windows.Forms.ComboBox
    Friend WithEvents gpEmail As System.Windows.Forms.GroupBox
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkEmailActive As System.Windows.Forms.CheckBox
    Friend WithEvents btnEditMessage As System.Windows.Forms.Button
    Friend WithEvents btnEditSubject As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
