<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeSentTo
    Inherits Fenmelix.MailchimpConnectIII.FormWithStatusBar

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboSavedSegments = New System.Windows.Forms.ComboBox()
        Me.rbSavedSegment = New System.Windows.Forms.RadioButton()
        Me.cboTags = New System.Windows.Forms.ComboBox()
        Me.rbTag = New System.Windows.Forms.RadioButton()
        Me.rbInterest = New System.Windows.Forms.RadioButton()
        Me.cboInterests = New System.Windows.Forms.ComboBox()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(488, 53)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(488, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Checked = True
        Me.rbAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAll.Location = New System.Drawing.Point(21, 24)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(167, 18)
        Me.rbAll.TabIndex = 0
        Me.rbAll.TabStop = True
        Me.rbAll.Text = "All the Subscribers of the List"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbAll)
        Me.GroupBox2.Controls.Add(Me.cboSavedSegments)
        Me.GroupBox2.Controls.Add(Me.rbSavedSegment)
        Me.GroupBox2.Controls.Add(Me.cboTags)
        Me.GroupBox2.Controls.Add(Me.rbTag)
        Me.GroupBox2.Controls.Add(Me.rbInterest)
        Me.GroupBox2.Controls.Add(Me.cboInterests)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(444, 217)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Send To:"
        '
        'cboSavedSegments
        '
        Me.cboSavedSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSavedSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboSavedSegments.FormattingEnabled = True
        Me.cboSavedSegments.Location = New System.Drawing.Point(39, 171)
        Me.cboSavedSegments.Name = "cboSavedSegments"
        Me.cboSavedSegments.Size = New System.Drawing.Size(308, 21)
        Me.cboSavedSegments.TabIndex = 6
        '
        'rbSavedSegment
        '
        Me.rbSavedSegment.AutoSize = True
        Me.rbSavedSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSavedSegment.Location = New System.Drawing.Point(21, 149)
        Me.rbSavedSegment.Name = "rbSavedSegment"
        Me.rbSavedSegment.Size = New System.Drawing.Size(164, 18)
        Me.rbSavedSegment.TabIndex = 5
        Me.rbSavedSegment.Text = "Subscribers in this Segment:"
        Me.rbSavedSegment.UseVisualStyleBackColor = True
        '
        'cboTags
        '
        Me.cboTags.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTags.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTags.FormattingEnabled = True
        Me.cboTags.Location = New System.Drawing.Point(39, 119)
        Me.cboTags.Name = "cboTags"
        Me.cboTags.Size = New System.Drawing.Size(308, 21)
        Me.cboTags.TabIndex = 4
        '
        'rbTag
        '
        Me.rbTag.AutoSize = True
        Me.rbTag.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbTag.Location = New System.Drawing.Point(21, 97)
        Me.rbTag.Name = "rbTag"
        Me.rbTag.Size = New System.Drawing.Size(125, 18)
        Me.rbTag.TabIndex = 3
        Me.rbTag.Text = "Subscribers tagged:"
        Me.rbTag.UseVisualStyleBackColor = True
        '
        'rbInterest
        '
        Me.rbInterest.AutoSize = True
        Me.rbInterest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbInterest.Location = New System.Drawing.Point(21, 47)
        Me.rbInterest.Name = "rbMailingGroup"
        Me.rbInterest.Size = New System.Drawing.Size(203, 18)
        Me.rbInterest.TabIndex = 1
        Me.rbInterest.Text = "Subscribers of this Mailchimp Group:"
        Me.rbInterest.UseVisualStyleBackColor = True
        '
        'cboInterests
        '
        Me.cboInterests.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterests.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboInterests.FormattingEnabled = True
        Me.cboInterests.Location = New System.Drawing.Point(39, 69)
        Me.cboInterests.Name = "cboInterests"
        Me.cboInterests.Size = New System.Drawing.Size(308, 21)
        Me.cboInterests.TabIndex = 2
        '
        'frmChangeSentTo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(586, 265)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangeSentTo"
        Me.Text = "Select Send To"
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboSavedSegments As System.Windows.Forms.ComboBox
    Friend WithEvents rbSavedSegment As System.Windows.Forms.RadioButton
    Friend WithEvents cboTags As System.Windows.Forms.ComboBox
    Friend WithEvents rbTag As System.Windows.Forms.RadioButton
    Friend WithEvents rbInterest As System.Windows.Forms.RadioButton
    Friend WithEvents cboInterests As System.Windows.Forms.ComboBox
End Class
