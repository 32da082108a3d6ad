<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportWizard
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
        Me.cboMailingGroups = New System.Windows.Forms.ComboBox()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboMailingLists = New System.Windows.Forms.ComboBox()
        Me.rbCurrentContact = New System.Windows.Forms.RadioButton()
        Me.rbCurrentLookup = New System.Windows.Forms.RadioButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.chkMailingGroup = New System.Windows.Forms.CheckBox()
        Me.chkStaticSegment = New System.Windows.Forms.CheckBox()
        Me.cboStaticSegments = New System.Windows.Forms.ComboBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.P1 = New System.Windows.Forms.TabPage()
        Me.P2 = New System.Windows.Forms.TabPage()
        Me.cboActGroups = New System.Windows.Forms.ComboBox()
        Me.rbGroup = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.P3 = New System.Windows.Forms.TabPage()
        Me.rbDoNotUpdate = New System.Windows.Forms.RadioButton()
        Me.rbUpdate = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.P4 = New System.Windows.Forms.TabPage()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.bgEvaluateImpact = New System.ComponentModel.BackgroundWorker()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.P1.SuspendLayout()
        Me.P2.SuspendLayout()
        Me.P3.SuspendLayout()
        Me.P4.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboMailingGroups
        '
        Me.cboMailingGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMailingGroups.FormattingEnabled = True
        Me.cboMailingGroups.ItemHeight = 13
        Me.cboMailingGroups.Location = New System.Drawing.Point(44, 69)
        Me.cboMailingGroups.Name = "cboMailingGroups"
        Me.cboMailingGroups.Size = New System.Drawing.Size(302, 21)
        Me.cboMailingGroups.TabIndex = 1
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(217, 219)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 36
        Me.btnPrevious.Text = "< Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(298, 219)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 35
        Me.btnNext.Text = "Next >"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(253, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Select the MailChimp List to Export your Contacts to:"
        '
        'cboMailingLists
        '
        Me.cboMailingLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingLists.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMailingLists.FormattingEnabled = True
        Me.cboMailingLists.Location = New System.Drawing.Point(26, 41)
        Me.cboMailingLists.Name = "cboMailingLists"
        Me.cboMailingLists.Size = New System.Drawing.Size(267, 21)
        Me.cboMailingLists.TabIndex = 0
        '
        'rbCurrentContact
        '
        Me.rbCurrentContact.AutoSize = True
        Me.rbCurrentContact.Checked = True
        Me.rbCurrentContact.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurrentContact.Location = New System.Drawing.Point(36, 47)
        Me.rbCurrentContact.Name = "rbCurrentContact"
        Me.rbCurrentContact.Size = New System.Drawing.Size(105, 18)
        Me.rbCurrentContact.TabIndex = 0
        Me.rbCurrentContact.TabStop = True
        Me.rbCurrentContact.Text = "Current Contact"
        Me.rbCurrentContact.UseVisualStyleBackColor = True
        '
        'rbCurrentLookup
        '
        Me.rbCurrentLookup.AutoSize = True
        Me.rbCurrentLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurrentLookup.Location = New System.Drawing.Point(36, 78)
        Me.rbCurrentLookup.Name = "rbCurrentLookup"
        Me.rbCurrentLookup.Size = New System.Drawing.Size(104, 18)
        Me.rbCurrentLookup.TabIndex = 1
        Me.rbCurrentLookup.Text = "Current Lookup"
        Me.rbCurrentLookup.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 234)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(406, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 40
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'chkMailingGroup
        '
        Me.chkMailingGroup.AutoSize = True
        Me.chkMailingGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMailingGroup.Location = New System.Drawing.Point(24, 46)
        Me.chkMailingGroup.Name = "chkMailingGroup"
        Me.chkMailingGroup.Size = New System.Drawing.Size(229, 18)
        Me.chkMailingGroup.TabIndex = 0
        Me.chkMailingGroup.Text = "Add the Contacts to this Group of the List:"
        Me.chkMailingGroup.UseVisualStyleBackColor = True
        '
        'chkStaticSegment
        '
        Me.chkStaticSegment.AutoSize = True
        Me.chkStaticSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkStaticSegment.Location = New System.Drawing.Point(24, 107)
        Me.chkStaticSegment.Name = "chkStaticSegment"
        Me.chkStaticSegment.Size = New System.Drawing.Size(272, 18)
        Me.chkStaticSegment.TabIndex = 2
        Me.chkStaticSegment.Text = "Add the Contacts to this Static Segment of the List:"
        Me.chkStaticSegment.UseVisualStyleBackColor = True
        '
        'cboStaticSegments
        '
        Me.cboStaticSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStaticSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboStaticSegments.FormattingEnabled = True
        Me.cboStaticSegments.ItemHeight = 13
        Me.cboStaticSegments.Location = New System.Drawing.Point(44, 130)
        Me.cboStaticSegments.Name = "cboStaticSegments"
        Me.cboStaticSegments.Size = New System.Drawing.Size(302, 21)
        Me.cboStaticSegments.TabIndex = 3
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.P1)
        Me.TabControl1.Controls.Add(Me.P2)
        Me.TabControl1.Controls.Add(Me.P3)
        Me.TabControl1.Controls.Add(Me.P4)
        Me.TabControl1.Location = New System.Drawing.Point(-6, -22)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(426, 226)
        Me.TabControl1.TabIndex = 46
        '
        'P1
        '
        Me.P1.BackColor = System.Drawing.SystemColors.Control
        Me.P1.Controls.Add(Me.cboMailingLists)
        Me.P1.Controls.Add(Me.Label1)
        Me.P1.Location = New System.Drawing.Point(4, 22)
        Me.P1.Name = "P1"
        Me.P1.Padding = New System.Windows.Forms.Padding(3)
        Me.P1.Size = New System.Drawing.Size(418, 200)
        Me.P1.TabIndex = 0
        Me.P1.Text = "P1"
        '
        'P2
        '
        Me.P2.BackColor = System.Drawing.SystemColors.Control
        Me.P2.Controls.Add(Me.cboActGroups)
        Me.P2.Controls.Add(Me.rbGroup)
        Me.P2.Controls.Add(Me.Label2)
        Me.P2.Controls.Add(Me.rbCurrentContact)
        Me.P2.Controls.Add(Me.rbCurrentLookup)
        Me.P2.Location = New System.Drawing.Point(4, 22)
        Me.P2.Name = "P2"
        Me.P2.Padding = New System.Windows.Forms.Padding(3)
        Me.P2.Size = New System.Drawing.Size(418, 200)
        Me.P2.TabIndex = 1
        Me.P2.Text = "P2"
        '
        'cboActGroups
        '
        Me.cboActGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboActGroups.FormattingEnabled = True
        Me.cboActGroups.Location = New System.Drawing.Point(53, 132)
        Me.cboActGroups.Name = "cboActGroups"
        Me.cboActGroups.Size = New System.Drawing.Size(322, 21)
        Me.cboActGroups.TabIndex = 3
        '
        'rbGroup
        '
        Me.rbGroup.AutoSize = True
        Me.rbGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbGroup.Location = New System.Drawing.Point(36, 109)
        Me.rbGroup.Name = "rbGroup"
        Me.rbGroup.Size = New System.Drawing.Size(138, 18)
        Me.rbGroup.TabIndex = 2
        Me.rbGroup.Text = "Contacts in this Group:"
        Me.rbGroup.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(194, 13)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "Select the Contacts you want to Export:"
        '
        'P3
        '
        Me.P3.BackColor = System.Drawing.SystemColors.Control
        Me.P3.Controls.Add(Me.rbDoNotUpdate)
        Me.P3.Controls.Add(Me.rbUpdate)
        Me.P3.Controls.Add(Me.Label6)
        Me.P3.Controls.Add(Me.Label5)
        Me.P3.Location = New System.Drawing.Point(4, 22)
        Me.P3.Name = "P3"
        Me.P3.Size = New System.Drawing.Size(418, 200)
        Me.P3.TabIndex = 3
        Me.P3.Text = "P3"
        '
        'rbDoNotUpdate
        '
        Me.rbDoNotUpdate.AutoSize = True
        Me.rbDoNotUpdate.Checked = True
        Me.rbDoNotUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDoNotUpdate.Location = New System.Drawing.Point(25, 121)
        Me.rbDoNotUpdate.Name = "rbDoNotUpdate"
        Me.rbDoNotUpdate.Size = New System.Drawing.Size(133, 18)
        Me.rbDoNotUpdate.TabIndex = 1
        Me.rbDoNotUpdate.TabStop = True
        Me.rbDoNotUpdate.Text = "Do Not Update Them"
        Me.rbDoNotUpdate.UseVisualStyleBackColor = True
        '
        'rbUpdate
        '
        Me.rbUpdate.AutoSize = True
        Me.rbUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbUpdate.Location = New System.Drawing.Point(25, 90)
        Me.rbUpdate.Name = "rbUpdate"
        Me.rbUpdate.Size = New System.Drawing.Size(96, 18)
        Me.rbUpdate.TabIndex = 0
        Me.rbUpdate.Text = "Update Them"
        Me.rbUpdate.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(207, 13)
        Me.Label6.TabIndex = 49
        Me.Label6.Text = "If Subscribers with the same address Exist:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(22, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(325, 35)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Please note that  the add-on will not create new subscribers if subscribers with " & _
            "the same e-mail address exist in the list."
        '
        'P4
        '
        Me.P4.BackColor = System.Drawing.SystemColors.Control
        Me.P4.Controls.Add(Me.btnExport)
        Me.P4.Controls.Add(Me.Label3)
        Me.P4.Controls.Add(Me.cboStaticSegments)
        Me.P4.Controls.Add(Me.chkStaticSegment)
        Me.P4.Controls.Add(Me.chkMailingGroup)
        Me.P4.Controls.Add(Me.cboMailingGroups)
        Me.P4.Location = New System.Drawing.Point(4, 22)
        Me.P4.Name = "P4"
        Me.P4.Size = New System.Drawing.Size(418, 200)
        Me.P4.TabIndex = 2
        Me.P4.Text = "P4"
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExport.Location = New System.Drawing.Point(300, 167)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(75, 23)
        Me.btnExport.TabIndex = 46
        Me.btnExport.Text = "Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(228, 13)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Select any additional action you want to occur:"
        '
        'bgEvaluateImpact
        '
        '
        'frmExportWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(406, 256)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnNext)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportWizard"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Act! Contacts to MailChimp Wizard"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.P1.ResumeLayout(False)
        Me.P1.PerformLayout()
        Me.P2.ResumeLayout(False)
        Me.P2.PerformLayout()
        Me.P3.ResumeLayout(False)
        Me.P3.PerformLayout()
        Me.P4.ResumeLayout(False)
        Me.P4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboMailingGroups As System.Windows.Forms.ComboBox
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboMailingLists As System.Windows.Forms.ComboBox
    Friend WithEvents rbCurrentContact As System.Windows.Forms.RadioButton
    Friend WithEvents rbCurrentLookup As System.Windows.Forms.RadioButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkMailingGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkStaticSegment As System.Windows.Forms.CheckBox
    Friend WithEvents cboStaticSegments As System.Windows.Forms.ComboBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents P1 As System.Windows.Forms.TabPage
    Friend WithEvents P2 As System.Windows.Forms.TabPage
    Friend WithEvents P4 As System.Windows.Forms.TabPage
    Friend WithEvents P3 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbDoNotUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents rbUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboActGroups As System.Windows.Forms.ComboBox
    Friend WithEvents rbGroup As System.Windows.Forms.RadioButton
    Friend WithEvents bgEvaluateImpact As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnExport As System.Windows.Forms.Button
End Class
