<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeSentTo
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboSavedSegments = New System.Windows.Forms.ComboBox()
        Me.rbSavedSegment = New System.Windows.Forms.RadioButton()
        Me.cboStaticSegments = New System.Windows.Forms.ComboBox()
        Me.rbStaticSegment = New System.Windows.Forms.RadioButton()
        Me.cboActGroups = New System.Windows.Forms.ComboBox()
        Me.rbActGroup = New System.Windows.Forms.RadioButton()
        Me.rbCurrentLookup = New System.Windows.Forms.RadioButton()
        Me.btnImpact = New System.Windows.Forms.Button()
        Me.rbMailingGroup = New System.Windows.Forms.RadioButton()
        Me.cboMailingGroups = New System.Windows.Forms.ComboBox()
        Me.bwEvaluateImpact = New System.ComponentModel.BackgroundWorker()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.bwExportContacts = New System.ComponentModel.BackgroundWorker()
        Me.GroupBox2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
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
        Me.GroupBox2.Controls.Add(Me.cboStaticSegments)
        Me.GroupBox2.Controls.Add(Me.rbStaticSegment)
        Me.GroupBox2.Controls.Add(Me.cboActGroups)
        Me.GroupBox2.Controls.Add(Me.rbActGroup)
        Me.GroupBox2.Controls.Add(Me.rbCurrentLookup)
        Me.GroupBox2.Controls.Add(Me.btnImpact)
        Me.GroupBox2.Controls.Add(Me.rbMailingGroup)
        Me.GroupBox2.Controls.Add(Me.cboMailingGroups)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(444, 337)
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
        Me.rbSavedSegment.Size = New System.Drawing.Size(199, 18)
        Me.rbSavedSegment.TabIndex = 5
        Me.rbSavedSegment.Text = "Subscribers of this Saved Segment:"
        Me.rbSavedSegment.UseVisualStyleBackColor = True
        '
        'cboStaticSegments
        '
        Me.cboStaticSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStaticSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboStaticSegments.FormattingEnabled = True
        Me.cboStaticSegments.Location = New System.Drawing.Point(39, 119)
        Me.cboStaticSegments.Name = "cboStaticSegments"
        Me.cboStaticSegments.Size = New System.Drawing.Size(308, 21)
        Me.cboStaticSegments.TabIndex = 4
        '
        'rbStaticSegment
        '
        Me.rbStaticSegment.AutoSize = True
        Me.rbStaticSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStaticSegment.Location = New System.Drawing.Point(21, 97)
        Me.rbStaticSegment.Name = "rbStaticSegment"
        Me.rbStaticSegment.Size = New System.Drawing.Size(195, 18)
        Me.rbStaticSegment.TabIndex = 3
        Me.rbStaticSegment.Text = "Subscribers of this Static Segment:"
        Me.rbStaticSegment.UseVisualStyleBackColor = True
        '
        'cboActGroups
        '
        Me.cboActGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboActGroups.FormattingEnabled = True
        Me.cboActGroups.Location = New System.Drawing.Point(39, 252)
        Me.cboActGroups.Name = "cboActGroups"
        Me.cboActGroups.Size = New System.Drawing.Size(308, 21)
        Me.cboActGroups.TabIndex = 9
        '
        'rbActGroup
        '
        Me.rbActGroup.AutoSize = True
        Me.rbActGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbActGroup.Location = New System.Drawing.Point(21, 229)
        Me.rbActGroup.Name = "rbActGroup"
        Me.rbActGroup.Size = New System.Drawing.Size(311, 18)
        Me.rbActGroup.TabIndex = 8
        Me.rbActGroup.Text = "A new Static Segment created by exporting this Act! Group:"
        Me.rbActGroup.UseVisualStyleBackColor = True
        '
        'rbCurrentLookup
        '
        Me.rbCurrentLookup.AutoSize = True
        Me.rbCurrentLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurrentLookup.Location = New System.Drawing.Point(21, 200)
        Me.rbCurrentLookup.Name = "rbCurrentLookup"
        Me.rbCurrentLookup.Size = New System.Drawing.Size(332, 18)
        Me.rbCurrentLookup.TabIndex = 7
        Me.rbCurrentLookup.Text = "A new Static Segment created by exporting the Current Lookup."
        Me.rbCurrentLookup.UseVisualStyleBackColor = True
        '
        'btnImpact
        '
        Me.btnImpact.Enabled = False
        Me.btnImpact.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImpact.Location = New System.Drawing.Point(264, 300)
        Me.btnImpact.Name = "btnImpact"
        Me.btnImpact.Size = New System.Drawing.Size(156, 23)
        Me.btnImpact.TabIndex = 12
        Me.btnImpact.Text = "Measure Export Impact..."
        Me.btnImpact.UseVisualStyleBackColor = True
        '
        'rbMailingGroup
        '
        Me.rbMailingGroup.AutoSize = True
        Me.rbMailingGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbMailingGroup.Location = New System.Drawing.Point(21, 47)
        Me.rbMailingGroup.Name = "rbMailingGroup"
        Me.rbMailingGroup.Size = New System.Drawing.Size(203, 18)
        Me.rbMailingGroup.TabIndex = 1
        Me.rbMailingGroup.Text = "Subscribers of this MailChimp Group:"
        Me.rbMailingGroup.UseVisualStyleBackColor = True
        '
        'cboMailingGroups
        '
        Me.cboMailingGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMailingGroups.FormattingEnabled = True
        Me.cboMailingGroups.Location = New System.Drawing.Point(39, 69)
        Me.cboMailingGroups.Name = "cboMailingGroups"
        Me.cboMailingGroups.Size = New System.Drawing.Size(308, 21)
        Me.cboMailingGroups.TabIndex = 2
        '
        'bwEvaluateImpact
        '
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 339)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(586, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 42
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'bwExportContacts
        '
        '
        'frmChangeSentTo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(586, 361)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangeSentTo"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Send To"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboSavedSegments As System.Windows.Forms.ComboBox
    Friend WithEvents rbSavedSegment As System.Windows.Forms.RadioButton
    Friend WithEvents cboStaticSegments As System.Windows.Forms.ComboBox
    Friend WithEvents rbStaticSegment As System.Windows.Forms.RadioButton
    Friend WithEvents cboActGroups As System.Windows.Forms.ComboBox
    Friend WithEvents rbActGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rbCurrentLookup As System.Windows.Forms.RadioButton
    Friend WithEvents btnImpact As System.Windows.Forms.Button
    Friend WithEvents rbMailingGroup As System.Windows.Forms.RadioButton
    Friend WithEvents cboMailingGroups As System.Windows.Forms.ComboBox
    Friend WithEvents bwEvaluateImpact As ComponentModel.BackgroundWorker
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents bwExportContacts As ComponentModel.BackgroundWorker
End Class
