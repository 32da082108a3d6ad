Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.CustomEntities
Imports Act.Framework

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLookupSpecificCampaign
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLookupSpecificCampaign))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbClick = New System.Windows.Forms.RadioButton()
        Me.chkSoft = New System.Windows.Forms.CheckBox()
        Me.chkHard = New System.Windows.Forms.CheckBox()
        Me.rbBounced = New System.Windows.Forms.RadioButton()
        Me.rbOpen = New System.Windows.Forms.RadioButton()
        Me.rbSent = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboMailingLists = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboCampaigns = New System.Windows.Forms.ComboBox()
        Me.rbNotOpen = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(354, 22)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(354, 50)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbNotOpen)
        Me.GroupBox1.Controls.Add(Me.rbClick)
        Me.GroupBox1.Controls.Add(Me.chkSoft)
        Me.GroupBox1.Controls.Add(Me.chkHard)
        Me.GroupBox1.Controls.Add(Me.rbBounced)
        Me.GroupBox1.Controls.Add(Me.rbOpen)
        Me.GroupBox1.Controls.Add(Me.rbSent)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(19, 125)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(410, 182)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Lookup:"
        '
        'rbClick
        '
        Me.rbClick.AutoSize = True
        Me.rbClick.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbClick.Location = New System.Drawing.Point(31, 109)
        Me.rbClick.Name = "rbClick"
        Me.rbClick.Size = New System.Drawing.Size(235, 18)
        Me.rbClick.TabIndex = 42
        Me.rbClick.Text = "Contacts who clicked a link in the message"
        Me.rbClick.UseVisualStyleBackColor = True
        '
        'chkSoft
        '
        Me.chkSoft.AutoSize = True
        Me.chkSoft.Checked = True
        Me.chkSoft.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSoft.Enabled = False
        Me.chkSoft.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSoft.Location = New System.Drawing.Point(156, 158)
        Me.chkSoft.Name = "chkSoft"
        Me.chkSoft.Size = New System.Drawing.Size(51, 18)
        Me.chkSoft.TabIndex = 41
        Me.chkSoft.Text = "Soft"
        Me.chkSoft.UseVisualStyleBackColor = True
        '
        'chkHard
        '
        Me.chkHard.AutoSize = True
        Me.chkHard.Checked = True
        Me.chkHard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHard.Enabled = False
        Me.chkHard.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHard.Location = New System.Drawing.Point(79, 158)
        Me.chkHard.Name = "chkHard"
        Me.chkHard.Size = New System.Drawing.Size(55, 18)
        Me.chkHard.TabIndex = 40
        Me.chkHard.Text = "Hard"
        Me.chkHard.UseVisualStyleBackColor = True
        '
        'rbBounced
        '
        Me.rbBounced.AutoSize = True
        Me.rbBounced.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbBounced.Location = New System.Drawing.Point(31, 135)
        Me.rbBounced.Name = "rbBounced"
        Me.rbBounced.Size = New System.Drawing.Size(200, 18)
        Me.rbBounced.TabIndex = 39
        Me.rbBounced.Text = "Contacts whose message bounced:"
        Me.rbBounced.UseVisualStyleBackColor = True
        '
        'rbOpen
        '
        Me.rbOpen.AutoSize = True
        Me.rbOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOpen.Location = New System.Drawing.Point(31, 57)
        Me.rbOpen.Name = "rbOpen"
        Me.rbOpen.Size = New System.Drawing.Size(201, 18)
        Me.rbOpen.TabIndex = 38
        Me.rbOpen.Text = "Contacts who opened the message "
        Me.rbOpen.UseVisualStyleBackColor = True
        '
        'rbSent
        '
        Me.rbSent.AutoSize = True
        Me.rbSent.Checked = True
        Me.rbSent.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSent.Location = New System.Drawing.Point(31, 31)
        Me.rbSent.Name = "rbSent"
        Me.rbSent.Size = New System.Drawing.Size(285, 18)
        Me.rbSent.TabIndex = 37
        Me.rbSent.TabStop = True
        Me.rbSent.Text = "Contacts included in the campaign (sent + soft + hard)"
        Me.rbSent.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Select a MailChimp List:"
        '
        'cboMailingLists
        '
        Me.cboMailingLists.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMailingLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingLists.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMailingLists.FormattingEnabled = True
        Me.cboMailingLists.Location = New System.Drawing.Point(19, 28)
        Me.cboMailingLists.Name = "cboMailingLists"
        Me.cboMailingLists.Size = New System.Drawing.Size(267, 21)
        Me.cboMailingLists.TabIndex = 33
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Select a MailChimp Campaign:"
        '
        'cboCampaigns
        '
        Me.cboCampaigns.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCampaigns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCampaigns.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboCampaigns.FormattingEnabled = True
        Me.cboCampaigns.Location = New System.Drawing.Point(21, 78)
        Me.cboCampaigns.Name = "cboCampaigns"
        Me.cboCampaigns.Size = New System.Drawing.Size(265, 21)
        Me.cboCampaigns.TabIndex = 35
        '
        'rbNotOpen
        '
        Me.rbNotOpen.AutoSize = True
        Me.rbNotOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbNotOpen.Location = New System.Drawing.Point(31, 83)
        Me.rbNotOpen.Name = "rbNotOpen"
        Me.rbNotOpen.Size = New System.Drawing.Size(232, 18)
        Me.rbNotOpen.TabIndex = 43
        Me.rbNotOpen.Text = "Contacts who did NOT open the message "
        Me.rbNotOpen.UseVisualStyleBackColor = True
        '
        'frmLookupSpecificCampaign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(451, 319)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboMailingLists)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboCampaigns)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLookupSpecificCampaign"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Look up Contacts based on Campaign Results"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboMailingLists As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboCampaigns As System.Windows.Forms.ComboBox
    Friend WithEvents chkSoft As System.Windows.Forms.CheckBox
    Friend WithEvents chkHard As System.Windows.Forms.CheckBox
    Friend WithEvents rbBounced As System.Windows.Forms.RadioButton
    Friend WithEvents rbOpen As System.Windows.Forms.RadioButton
    Friend WithEvents rbSent As System.Windows.Forms.RadioButton
    Friend WithEvents rbClick As System.Windows.Forms.RadioButton
    Friend WithEvents rbNotOpen As System.Windows.Forms.RadioButton
End Class
