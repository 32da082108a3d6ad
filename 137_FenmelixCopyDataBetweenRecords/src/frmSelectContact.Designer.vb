<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSelectContact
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkIncludeDynamic = New System.Windows.Forms.CheckBox()
        Me.rbCompany = New System.Windows.Forms.RadioButton()
        Me.rbGroups = New System.Windows.Forms.RadioButton()
        Me.rbOpps = New System.Windows.Forms.RadioButton()
        Me.btnBrowseCompanies = New System.Windows.Forms.Button()
        Me.btnBrowseGroups = New System.Windows.Forms.Button()
        Me.txtGroup = New System.Windows.Forms.TextBox()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.rbContactsFromCompany = New System.Windows.Forms.RadioButton()
        Me.rbContactsFromGroup = New System.Windows.Forms.RadioButton()
        Me.rbAssociatedContacts = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkIncludeDynamic)
        Me.GroupBox1.Controls.Add(Me.rbCompany)
        Me.GroupBox1.Controls.Add(Me.rbGroups)
        Me.GroupBox1.Controls.Add(Me.rbOpps)
        Me.GroupBox1.Controls.Add(Me.btnBrowseCompanies)
        Me.GroupBox1.Controls.Add(Me.btnBrowseGroups)
        Me.GroupBox1.Controls.Add(Me.txtGroup)
        Me.GroupBox1.Controls.Add(Me.txtCompany)
        Me.GroupBox1.Controls.Add(Me.rbContactsFromCompany)
        Me.GroupBox1.Controls.Add(Me.rbContactsFromGroup)
        Me.GroupBox1.Controls.Add(Me.rbAssociatedContacts)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(315, 299)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Source of the data to be copied to the current contact:"
        '
        'chkIncludeDynamic
        '
        Me.chkIncludeDynamic.AutoSize = True
        Me.chkIncludeDynamic.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIncludeDynamic.Location = New System.Drawing.Point(58, 258)
        Me.chkIncludeDynamic.Name = "chkIncludeDynamic"
        Me.chkIncludeDynamic.Size = New System.Drawing.Size(148, 18)
        Me.chkIncludeDynamic.TabIndex = 10
        Me.chkIncludeDynamic.Text = "Include Dynamic Groups"
        Me.chkIncludeDynamic.UseVisualStyleBackColor = True
        '
        'rbCompany
        '
        Me.rbCompany.AutoSize = True
        Me.rbCompany.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCompany.Location = New System.Drawing.Point(18, 191)
        Me.rbCompany.Name = "rbCompany"
        Me.rbCompany.Size = New System.Drawing.Size(184, 18)
        Me.rbCompany.TabIndex = 9
        Me.rbCompany.TabStop = True
        Me.rbCompany.Text = "Company the contact belongs to"
        Me.rbCompany.UseVisualStyleBackColor = True
        '
        'rbGroups
        '
        Me.rbGroups.AutoSize = True
        Me.rbGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbGroups.Location = New System.Drawing.Point(19, 225)
        Me.rbGroups.Name = "rbGroups"
        Me.rbGroups.Size = New System.Drawing.Size(174, 18)
        Me.rbGroups.TabIndex = 8
        Me.rbGroups.TabStop = True
        Me.rbGroups.Text = "Groups the contact belongs to"
        Me.rbGroups.UseVisualStyleBackColor = True
        '
        'rbOpps
        '
        Me.rbOpps.AutoSize = True
        Me.rbOpps.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOpps.Location = New System.Drawing.Point(18, 154)
        Me.rbOpps.Name = "rbOpps"
        Me.rbOpps.Size = New System.Drawing.Size(148, 18)
        Me.rbOpps.TabIndex = 7
        Me.rbOpps.TabStop = True
        Me.rbOpps.Text = "Associated Opportunities"
        Me.rbOpps.UseVisualStyleBackColor = True
        '
        'btnBrowseCompanies
        '
        Me.btnBrowseCompanies.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseCompanies.Location = New System.Drawing.Point(272, 81)
        Me.btnBrowseCompanies.Name = "btnBrowseCompanies"
        Me.btnBrowseCompanies.Size = New System.Drawing.Size(26, 20)
        Me.btnBrowseCompanies.TabIndex = 6
        Me.btnBrowseCompanies.Text = "..."
        Me.btnBrowseCompanies.UseVisualStyleBackColor = True
        '
        'btnBrowseGroups
        '
        Me.btnBrowseGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseGroups.Location = New System.Drawing.Point(272, 127)
        Me.btnBrowseGroups.Name = "btnBrowseGroups"
        Me.btnBrowseGroups.Size = New System.Drawing.Size(26, 20)
        Me.btnBrowseGroups.TabIndex = 3
        Me.btnBrowseGroups.Text = "..."
        Me.btnBrowseGroups.UseVisualStyleBackColor = True
        '
        'txtGroup
        '
        Me.txtGroup.Location = New System.Drawing.Point(36, 128)
        Me.txtGroup.Name = "txtGroup"
        Me.txtGroup.Size = New System.Drawing.Size(230, 20)
        Me.txtGroup.TabIndex = 2
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(36, 81)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(230, 20)
        Me.txtCompany.TabIndex = 5
        '
        'rbContactsFromCompany
        '
        Me.rbContactsFromCompany.AutoSize = True
        Me.rbContactsFromCompany.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbContactsFromCompany.Location = New System.Drawing.Point(19, 60)
        Me.rbContactsFromCompany.Name = "rbContactsFromCompany"
        Me.rbContactsFromCompany.Size = New System.Drawing.Size(245, 18)
        Me.rbContactsFromCompany.TabIndex = 4
        Me.rbContactsFromCompany.TabStop = True
        Me.rbContactsFromCompany.Text = "Contacts belonging to the following company:"
        Me.rbContactsFromCompany.UseVisualStyleBackColor = True
        '
        'rbContactsFromGroup
        '
        Me.rbContactsFromGroup.AutoSize = True
        Me.rbContactsFromGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbContactsFromGroup.Location = New System.Drawing.Point(18, 107)
        Me.rbContactsFromGroup.Name = "rbContactsFromGroup"
        Me.rbContactsFromGroup.Size = New System.Drawing.Size(229, 18)
        Me.rbContactsFromGroup.TabIndex = 1
        Me.rbContactsFromGroup.TabStop = True
        Me.rbContactsFromGroup.Text = "Contacts belonging to the following group:"
        Me.rbContactsFromGroup.UseVisualStyleBackColor = True
        '
        'rbAssociatedContacts
        '
        Me.rbAssociatedContacts.AutoSize = True
        Me.rbAssociatedContacts.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAssociatedContacts.Location = New System.Drawing.Point(19, 32)
        Me.rbAssociatedContacts.Name = "rbAssociatedContacts"
        Me.rbAssociatedContacts.Size = New System.Drawing.Size(218, 18)
        Me.rbAssociatedContacts.TabIndex = 0
        Me.rbAssociatedContacts.TabStop = True
        Me.rbAssociatedContacts.Text = "Associated Contacts (Relationships tab)"
        Me.rbAssociatedContacts.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(344, 21)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(344, 50)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSelectContact
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 323)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectContact"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select a source"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbOpps As System.Windows.Forms.RadioButton
    Friend WithEvents btnBrowseCompanies As System.Windows.Forms.Button
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents rbContactsFromCompany As System.Windows.Forms.RadioButton
    Friend WithEvents btnBrowseGroups As System.Windows.Forms.Button
    Friend WithEvents txtGroup As System.Windows.Forms.TextBox
    Friend WithEvents rbContactsFromGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rbAssociatedContacts As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbGroups As System.Windows.Forms.RadioButton
    Friend WithEvents rbCompany As System.Windows.Forms.RadioButton
    Friend WithEvents chkIncludeDynamic As System.Windows.Forms.CheckBox
End Class
