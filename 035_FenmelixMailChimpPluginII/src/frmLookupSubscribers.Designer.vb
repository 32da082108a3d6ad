Imports Act.Shared.Collections

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLookupSubscribers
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
        Me.cboGroups = New System.Windows.Forms.ComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboMailingLists = New System.Windows.Forms.ComboBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.cboStaticSegments = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbSavedSegment = New System.Windows.Forms.RadioButton()
        Me.cboSavedSegments = New System.Windows.Forms.ComboBox()
        Me.rbStaticSegment = New System.Windows.Forms.RadioButton()
        Me.rbGroup = New System.Windows.Forms.RadioButton()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.chkReverse = New System.Windows.Forms.CheckBox()
        Me.bwLoad = New System.ComponentModel.BackgroundWorker()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboGroups
        '
        Me.cboGroups.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboGroups.FormattingEnabled = True
        Me.cboGroups.ItemHeight = 13
        Me.cboGroups.Location = New System.Drawing.Point(41, 72)
        Me.cboGroups.Name = "cboGroups"
        Me.cboGroups.Size = New System.Drawing.Size(307, 21)
        Me.cboGroups.TabIndex = 34
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(317, 49)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 36
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(317, 20)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 35
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "MailChimp List:"
        '
        'cboMailingLists
        '
        Me.cboMailingLists.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMailingLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingLists.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMailingLists.FormattingEnabled = True
        Me.cboMailingLists.Location = New System.Drawing.Point(12, 34)
        Me.cboMailingLists.Name = "cboMailingLists"
        Me.cboMailingLists.Size = New System.Drawing.Size(288, 21)
        Me.cboMailingLists.TabIndex = 33
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 310)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(409, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 41
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'cboStaticSegments
        '
        Me.cboStaticSegments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboStaticSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStaticSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboStaticSegments.FormattingEnabled = True
        Me.cboStaticSegments.ItemHeight = 13
        Me.cboStaticSegments.Location = New System.Drawing.Point(41, 122)
        Me.cboStaticSegments.Name = "cboStaticSegments"
        Me.cboStaticSegments.Size = New System.Drawing.Size(307, 21)
        Me.cboStaticSegments.TabIndex = 43
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.rbSavedSegment)
        Me.GroupBox2.Controls.Add(Me.cboSavedSegments)
        Me.GroupBox2.Controls.Add(Me.rbStaticSegment)
        Me.GroupBox2.Controls.Add(Me.rbGroup)
        Me.GroupBox2.Controls.Add(Me.rbAll)
        Me.GroupBox2.Controls.Add(Me.cboStaticSegments)
        Me.GroupBox2.Controls.Add(Me.cboGroups)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(12, 81)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(380, 216)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Lookup:"
        '
        'rbSavedSegment
        '
        Me.rbSavedSegment.AutoSize = True
        Me.rbSavedSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSavedSegment.Location = New System.Drawing.Point(23, 153)
        Me.rbSavedSegment.Name = "rbSavedSegment"
        Me.rbSavedSegment.Size = New System.Drawing.Size(198, 18)
        Me.rbSavedSegment.TabIndex = 49
        Me.rbSavedSegment.Text = "Subscribers in this Saved Segment:"
        Me.rbSavedSegment.UseVisualStyleBackColor = True
        '
        'cboSavedSegments
        '
        Me.cboSavedSegments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSavedSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSavedSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboSavedSegments.FormattingEnabled = True
        Me.cboSavedSegments.ItemHeight = 13
        Me.cboSavedSegments.Location = New System.Drawing.Point(41, 173)
        Me.cboSavedSegments.Name = "cboSavedSegments"
        Me.cboSavedSegments.Size = New System.Drawing.Size(307, 21)
        Me.cboSavedSegments.TabIndex = 48
        '
        'rbStaticSegment
        '
        Me.rbStaticSegment.AutoSize = True
        Me.rbStaticSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStaticSegment.Location = New System.Drawing.Point(23, 102)
        Me.rbStaticSegment.Name = "rbStaticSegment"
        Me.rbStaticSegment.Size = New System.Drawing.Size(194, 18)
        Me.rbStaticSegment.TabIndex = 46
        Me.rbStaticSegment.Text = "Subscribers in this Static Segment:"
        Me.rbStaticSegment.UseVisualStyleBackColor = True
        '
        'rbGroup
        '
        Me.rbGroup.AutoSize = True
        Me.rbGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbGroup.Location = New System.Drawing.Point(23, 52)
        Me.rbGroup.Name = "rbGroup"
        Me.rbGroup.Size = New System.Drawing.Size(151, 18)
        Me.rbGroup.TabIndex = 47
        Me.rbGroup.Text = "Subscribers in this Group:"
        Me.rbGroup.UseVisualStyleBackColor = True
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Checked = True
        Me.rbAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAll.Location = New System.Drawing.Point(23, 26)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(149, 18)
        Me.rbAll.TabIndex = 46
        Me.rbAll.TabStop = True
        Me.rbAll.Text = "All Subscribers of the List"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'chkReverse
        '
        Me.chkReverse.AutoSize = True
        Me.chkReverse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkReverse.Location = New System.Drawing.Point(15, 303)
        Me.chkReverse.Name = "chkReverse"
        Me.chkReverse.Size = New System.Drawing.Size(111, 18)
        Me.chkReverse.TabIndex = 46
        Me.chkReverse.Text = "Reverse Lookup"
        Me.chkReverse.UseVisualStyleBackColor = True
        '
        'frmLookupSubscribers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(409, 332)
        Me.Controls.Add(Me.chkReverse)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboMailingLists)
        Me.Controls.Add(Me.StatusStrip1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLookupSubscribers"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Look up Subscribers in Act!"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cboGroups As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboMailingLists As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboStaticSegments As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbStaticSegment As System.Windows.Forms.RadioButton
    Friend WithEvents rbGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents chkReverse As System.Windows.Forms.CheckBox
    Friend WithEvents rbSavedSegment As System.Windows.Forms.RadioButton
    Friend WithEvents cboSavedSegments As System.Windows.Forms.ComboBox
    Friend WithEvents bwLoad As System.ComponentModel.BackgroundWorker
End Class
