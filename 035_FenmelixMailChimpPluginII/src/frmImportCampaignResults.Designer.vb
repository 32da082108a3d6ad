<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportCampaignResults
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
        Me.cboCampaigns = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboMailingLists = New System.Windows.Forms.ComboBox()
        Me.chkHistorySent = New System.Windows.Forms.CheckBox()
        Me.chkHistoryOpen = New System.Windows.Forms.CheckBox()
        Me.chkHistorySoft = New System.Windows.Forms.CheckBox()
        Me.chkHistoryHard = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboCampaigns
        '
        Me.cboCampaigns.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCampaigns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCampaigns.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboCampaigns.FormattingEnabled = True
        Me.cboCampaigns.Location = New System.Drawing.Point(12, 76)
        Me.cboCampaigns.Name = "cboCampaigns"
        Me.cboCampaigns.Size = New System.Drawing.Size(265, 21)
        Me.cboCampaigns.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "MailChimp Campaign:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(321, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(73, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "Import"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(321, 53)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 22)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "MailChimp List:"
        '
        'cboMailingLists
        '
        Me.cboMailingLists.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMailingLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailingLists.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMailingLists.FormattingEnabled = True
        Me.cboMailingLists.Location = New System.Drawing.Point(10, 26)
        Me.cboMailingLists.Name = "cboMailingLists"
        Me.cboMailingLists.Size = New System.Drawing.Size(267, 21)
        Me.cboMailingLists.TabIndex = 0
        '
        'chkHistorySent
        '
        Me.chkHistorySent.AutoSize = True
        Me.chkHistorySent.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHistorySent.Location = New System.Drawing.Point(21, 31)
        Me.chkHistorySent.Name = "chkHistorySent"
        Me.chkHistorySent.Size = New System.Drawing.Size(195, 18)
        Me.chkHistorySent.TabIndex = 5
        Me.chkHistorySent.Text = "Create E-mail Sent History Record "
        Me.chkHistorySent.UseVisualStyleBackColor = True
        '
        'chkHistoryOpen
        '
        Me.chkHistoryOpen.AutoSize = True
        Me.chkHistoryOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHistoryOpen.Location = New System.Drawing.Point(21, 56)
        Me.chkHistoryOpen.Name = "chkHistoryOpen"
        Me.chkHistoryOpen.Size = New System.Drawing.Size(208, 18)
        Me.chkHistoryOpen.TabIndex = 7
        Me.chkHistoryOpen.Text = "Create Opened E-mail History Record"
        Me.chkHistoryOpen.UseVisualStyleBackColor = True
        '
        'chkHistorySoft
        '
        Me.chkHistorySoft.AutoSize = True
        Me.chkHistorySoft.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHistorySoft.Location = New System.Drawing.Point(21, 81)
        Me.chkHistorySoft.Name = "chkHistorySoft"
        Me.chkHistorySoft.Size = New System.Drawing.Size(204, 18)
        Me.chkHistorySoft.TabIndex = 9
        Me.chkHistorySoft.Text = "Create Soft Bounced History Record"
        Me.chkHistorySoft.UseVisualStyleBackColor = True
        '
        'chkHistoryHard
        '
        Me.chkHistoryHard.AutoSize = True
        Me.chkHistoryHard.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHistoryHard.Location = New System.Drawing.Point(21, 106)
        Me.chkHistoryHard.Name = "chkHistoryHard"
        Me.chkHistoryHard.Size = New System.Drawing.Size(208, 18)
        Me.chkHistoryHard.TabIndex = 11
        Me.chkHistoryHard.Text = "Create Hard Bounced History Record"
        Me.chkHistoryHard.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkHistoryHard)
        Me.GroupBox1.Controls.Add(Me.chkHistorySoft)
        Me.GroupBox1.Controls.Add(Me.chkHistoryOpen)
        Me.GroupBox1.Controls.Add(Me.chkHistorySent)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(12, 117)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(265, 137)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "History Records:"
        '
        'frmImportCampaignResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 270)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboMailingLists)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboCampaigns)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportCampaignResults"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Campaign Results from MailChimp"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboCampaigns As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboMailingLists As System.Windows.Forms.ComboBox
    Friend WithEvents chkHistorySent As System.Windows.Forms.CheckBox
    Friend WithEvents chkHistoryOpen As System.Windows.Forms.CheckBox
    Friend WithEvents chkHistorySoft As System.Windows.Forms.CheckBox
    Friend WithEvents chkHistoryHard As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
