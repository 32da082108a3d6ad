<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmImportSubscriberWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportSubscriberWizard))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboMailingLists = New System.Windows.Forms.ComboBox()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.rbExistingGroup = New System.Windows.Forms.RadioButton()
        Me.cboGroups = New System.Windows.Forms.ComboBox()
        Me.rbNewGroup = New System.Windows.Forms.RadioButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.cboMailingGroups = New System.Windows.Forms.ComboBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.txtNewGroup = New System.Windows.Forms.TextBox()
        Me.rbStaticSegment = New System.Windows.Forms.RadioButton()
        Me.rbMailingGroup = New System.Windows.Forms.RadioButton()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.cboStaticSegments = New System.Windows.Forms.ComboBox()
        Me.chkAddExisting = New System.Windows.Forms.CheckBox()
        Me.chkUpdateExistingContacts = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.P1 = New System.Windows.Forms.TabPage()
        Me.P2 = New System.Windows.Forms.TabPage()
        Me.rbSavedSegment = New System.Windows.Forms.RadioButton()
        Me.cboSavedSegments = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.P3 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.P4 = New System.Windows.Forms.TabPage()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.P1.SuspendLayout()
        Me.P2.SuspendLayout()
        Me.P3.SuspendLayout()
        Me.P4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Select the MailChimp List to import subscribers from:"
        '
        'cboMailingLists
        '
        Me.cboMailingLists.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMailingLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingLists.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMailingLists.FormattingEnabled = True
        Me.cboMailingLists.Location = New System.Drawing.Point(23, 39)
        Me.cboMailingLists.Name = "cboMailingLists"
        Me.cboMailingLists.Size = New System.Drawing.Size(373, 21)
        Me.cboMailingLists.TabIndex = 0
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(225, 248)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 5
        Me.btnPrevious.Text = "< Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(306, 248)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 6
        Me.btnNext.Text = "Next >"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'rbExistingGroup
        '
        Me.rbExistingGroup.AutoSize = True
        Me.rbExistingGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbExistingGroup.Location = New System.Drawing.Point(37, 105)
        Me.rbExistingGroup.Name = "rbExistingGroup"
        Me.rbExistingGroup.Size = New System.Drawing.Size(142, 18)
        Me.rbExistingGroup.TabIndex = 2
        Me.rbExistingGroup.Text = "Add them to this Group:"
        Me.rbExistingGroup.UseVisualStyleBackColor = True
        '
        'cboGroups
        '
        Me.cboGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboGroups.FormattingEnabled = True
        Me.cboGroups.Location = New System.Drawing.Point(56, 128)
        Me.cboGroups.Name = "cboGroups"
        Me.cboGroups.Size = New System.Drawing.Size(330, 21)
        Me.cboGroups.TabIndex = 3
        '
        'rbNewGroup
        '
        Me.rbNewGroup.AutoSize = True
        Me.rbNewGroup.Checked = True
        Me.rbNewGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbNewGroup.Location = New System.Drawing.Point(37, 49)
        Me.rbNewGroup.Name = "rbNewGroup"
        Me.rbNewGroup.Size = New System.Drawing.Size(167, 18)
        Me.rbNewGroup.TabIndex = 0
        Me.rbNewGroup.TabStop = True
        Me.rbNewGroup.Text = "Add them to this New Group:"
        Me.rbNewGroup.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripSplitButton1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 256)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(414, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 29
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButton1.DropDownButtonWidth = 0
        Me.ToolStripSplitButton1.ForeColor = System.Drawing.Color.Red
        Me.ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(48, 20)
        Me.ToolStripSplitButton1.Text = "Cancel"
        Me.ToolStripSplitButton1.Visible = False
        '
        'cboMailingGroups
        '
        Me.cboMailingGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingGroups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMailingGroups.FormattingEnabled = True
        Me.cboMailingGroups.ItemHeight = 13
        Me.cboMailingGroups.Location = New System.Drawing.Point(61, 95)
        Me.cboMailingGroups.Name = "cboMailingGroups"
        Me.cboMailingGroups.Size = New System.Drawing.Size(304, 21)
        Me.cboMailingGroups.TabIndex = 2
        '
        'BackgroundWorker1
        '
        '
        'txtNewGroup
        '
        Me.txtNewGroup.Location = New System.Drawing.Point(56, 72)
        Me.txtNewGroup.Name = "txtNewGroup"
        Me.txtNewGroup.Size = New System.Drawing.Size(330, 20)
        Me.txtNewGroup.TabIndex = 1
        '
        'rbStaticSegment
        '
        Me.rbStaticSegment.AutoSize = True
        Me.rbStaticSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbStaticSegment.Location = New System.Drawing.Point(36, 123)
        Me.rbStaticSegment.Name = "rbStaticSegment"
        Me.rbStaticSegment.Size = New System.Drawing.Size(237, 18)
        Me.rbStaticSegment.TabIndex = 3
        Me.rbStaticSegment.Text = "Only the Subscribers of this Static Segment:"
        Me.rbStaticSegment.UseVisualStyleBackColor = True
        '
        'rbMailingGroup
        '
        Me.rbMailingGroup.AutoSize = True
        Me.rbMailingGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbMailingGroup.Location = New System.Drawing.Point(36, 74)
        Me.rbMailingGroup.Name = "rbMailingGroup"
        Me.rbMailingGroup.Size = New System.Drawing.Size(194, 18)
        Me.rbMailingGroup.TabIndex = 1
        Me.rbMailingGroup.Text = "Only the Subscribers of this Group:"
        Me.rbMailingGroup.UseVisualStyleBackColor = True
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Checked = True
        Me.rbAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAll.Location = New System.Drawing.Point(37, 49)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(167, 18)
        Me.rbAll.TabIndex = 0
        Me.rbAll.TabStop = True
        Me.rbAll.Text = "All the Subscribers of the List"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'cboStaticSegments
        '
        Me.cboStaticSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStaticSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboStaticSegments.FormattingEnabled = True
        Me.cboStaticSegments.ItemHeight = 13
        Me.cboStaticSegments.Location = New System.Drawing.Point(61, 144)
        Me.cboStaticSegments.Name = "cboStaticSegments"
        Me.cboStaticSegments.Size = New System.Drawing.Size(304, 21)
        Me.cboStaticSegments.TabIndex = 4
        '
        'chkAddExisting
        '
        Me.chkAddExisting.AutoSize = True
        Me.chkAddExisting.Location = New System.Drawing.Point(36, 78)
        Me.chkAddExisting.Name = "chkAddExisting"
        Me.chkAddExisting.Size = New System.Drawing.Size(346, 17)
        Me.chkAddExisting.TabIndex = 1
        Me.chkAddExisting.Text = "Add the Contact to the Same Group (if not unsubscribed or cleaned)"
        Me.chkAddExisting.UseVisualStyleBackColor = True
        '
        'chkUpdateExistingContacts
        '
        Me.chkUpdateExistingContacts.AutoSize = True
        Me.chkUpdateExistingContacts.Location = New System.Drawing.Point(36, 48)
        Me.chkUpdateExistingContacts.Name = "chkUpdateExistingContacts"
        Me.chkUpdateExistingContacts.Size = New System.Drawing.Size(119, 17)
        Me.chkUpdateExistingContacts.TabIndex = 0
        Me.chkUpdateExistingContacts.Text = "Update the Contact"
        Me.chkUpdateExistingContacts.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.P1)
        Me.TabControl1.Controls.Add(Me.P2)
        Me.TabControl1.Controls.Add(Me.P3)
        Me.TabControl1.Controls.Add(Me.P4)
        Me.TabControl1.Location = New System.Drawing.Point(-9, -23)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(470, 259)
        Me.TabControl1.TabIndex = 48
        '
        'P1
        '
        Me.P1.BackColor = System.Drawing.SystemColors.Control
        Me.P1.Controls.Add(Me.cboMailingLists)
        Me.P1.Controls.Add(Me.Label1)
        Me.P1.Location = New System.Drawing.Point(4, 22)
        Me.P1.Name = "P1"
        Me.P1.Padding = New System.Windows.Forms.Padding(3)
        Me.P1.Size = New System.Drawing.Size(462, 233)
        Me.P1.TabIndex = 0
        Me.P1.Text = "P1"
        '
        'P2
        '
        Me.P2.BackColor = System.Drawing.SystemColors.Control
        Me.P2.Controls.Add(Me.rbSavedSegment)
        Me.P2.Controls.Add(Me.cboSavedSegments)
        Me.P2.Controls.Add(Me.rbStaticSegment)
        Me.P2.Controls.Add(Me.Label2)
        Me.P2.Controls.Add(Me.rbMailingGroup)
        Me.P2.Controls.Add(Me.cboMailingGroups)
        Me.P2.Controls.Add(Me.rbAll)
        Me.P2.Controls.Add(Me.cboStaticSegments)
        Me.P2.Location = New System.Drawing.Point(4, 22)
        Me.P2.Name = "P2"
        Me.P2.Padding = New System.Windows.Forms.Padding(3)
        Me.P2.Size = New System.Drawing.Size(462, 233)
        Me.P2.TabIndex = 1
        Me.P2.Text = "P2"
        '
        'rbSavedSegment
        '
        Me.rbSavedSegment.AutoSize = True
        Me.rbSavedSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSavedSegment.Location = New System.Drawing.Point(36, 173)
        Me.rbSavedSegment.Name = "rbSavedSegment"
        Me.rbSavedSegment.Size = New System.Drawing.Size(241, 18)
        Me.rbSavedSegment.TabIndex = 48
        Me.rbSavedSegment.Text = "Only the Subscribers of this Saved Segment:"
        Me.rbSavedSegment.UseVisualStyleBackColor = True
        '
        'cboSavedSegments
        '
        Me.cboSavedSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSavedSegments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboSavedSegments.FormattingEnabled = True
        Me.cboSavedSegments.ItemHeight = 13
        Me.cboSavedSegments.Location = New System.Drawing.Point(61, 194)
        Me.cboSavedSegments.Name = "cboSavedSegments"
        Me.cboSavedSegments.Size = New System.Drawing.Size(304, 21)
        Me.cboSavedSegments.TabIndex = 49
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(203, 13)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "Select the Subscribers you wish to import:"
        '
        'P3
        '
        Me.P3.BackColor = System.Drawing.SystemColors.Control
        Me.P3.Controls.Add(Me.cboGroups)
        Me.P3.Controls.Add(Me.rbExistingGroup)
        Me.P3.Controls.Add(Me.txtNewGroup)
        Me.P3.Controls.Add(Me.Label3)
        Me.P3.Controls.Add(Me.rbNewGroup)
        Me.P3.Location = New System.Drawing.Point(4, 22)
        Me.P3.Name = "P3"
        Me.P3.Size = New System.Drawing.Size(462, 233)
        Me.P3.TabIndex = 2
        Me.P3.Text = "P3"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(357, 13)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "What do you want to do with the New Contacts created during the import?"
        '
        'P4
        '
        Me.P4.BackColor = System.Drawing.SystemColors.Control
        Me.P4.Controls.Add(Me.btnImport)
        Me.P4.Controls.Add(Me.chkAddExisting)
        Me.P4.Controls.Add(Me.chkUpdateExistingContacts)
        Me.P4.Controls.Add(Me.Label4)
        Me.P4.Location = New System.Drawing.Point(4, 22)
        Me.P4.Name = "P4"
        Me.P4.Size = New System.Drawing.Size(462, 233)
        Me.P4.TabIndex = 3
        Me.P4.Text = "P4"
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.Location = New System.Drawing.Point(311, 194)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(75, 23)
        Me.btnImport.TabIndex = 49
        Me.btnImport.Text = "Import"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(202, 13)
        Me.Label4.TabIndex = 48
        Me.Label4.Text = "If a Corresponding Contact already exists:"
        '
        'frmImportSubscriberWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 283)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.StatusStrip1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportSubscriberWizard"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Subscribers from MailChimp Wizard"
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboMailingLists As System.Windows.Forms.ComboBox
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cboGroups As System.Windows.Forms.ComboBox
    Friend WithEvents rbExistingGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rbNewGroup As System.Windows.Forms.RadioButton
    Friend WithEvents cboMailingGroups As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtNewGroup As System.Windows.Forms.TextBox
    Friend WithEvents rbStaticSegment As System.Windows.Forms.RadioButton
    Friend WithEvents rbMailingGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents cboStaticSegments As System.Windows.Forms.ComboBox
    Friend WithEvents chkAddExisting As System.Windows.Forms.CheckBox
    Friend WithEvents chkUpdateExistingContacts As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents P1 As System.Windows.Forms.TabPage
    Friend WithEvents P2 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents P3 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents P4 As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rbSavedSegment As System.Windows.Forms.RadioButton
    Friend WithEvents cboSavedSegments As System.Windows.Forms.ComboBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
End Class
