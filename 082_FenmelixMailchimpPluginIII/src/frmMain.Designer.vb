<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuApiKeys = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboLists = New System.Windows.Forms.ComboBox()
        Me.grid = New System.Windows.Forms.DataGridView()
        Me.colCampaign = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDetails = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSent = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colSentSince = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnSentTo = New System.Windows.Forms.Button()
        Me.btnChecks = New System.Windows.Forms.Button()
        Me.btnActivities = New System.Windows.Forms.Button()
        Me.btnSendTest = New System.Windows.Forms.Button()
        Me.btnEmailsNotInAct = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(744, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuApiKeys})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Text = "Options"
        '
        'mnuApiKeys
        '
        Me.mnuApiKeys.Name = "mnuApiKeys"
        Me.mnuApiKeys.Text = "Api Keys..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "List:"
        '
        'cboLists
        '
        Me.cboLists.DisplayMember = "Name"
        Me.cboLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLists.Location = New System.Drawing.Point(60, 36)
        Me.cboLists.Name = "cboLists"
        Me.cboLists.Size = New System.Drawing.Size(300, 21)
        Me.cboLists.TabIndex = 2
        '
        'grid
        '
        Me.grid.AllowUserToAddRows = False
        Me.grid.AllowUserToDeleteRows = False
        Me.grid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grid.AutoGenerateColumns = False
        Me.grid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCampaign, Me.colTo, Me.colDetails, Me.colSent, Me.colSentSince})
        Me.grid.Location = New System.Drawing.Point(12, 66)
        Me.grid.MultiSelect = False
        Me.grid.Name = "grid"
        Me.grid.ReadOnly = True
        Me.grid.RowHeadersVisible = False
        Me.grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid.Size = New System.Drawing.Size(600, 260)
        Me.grid.TabIndex = 3
        '
        'colCampaign
        '
        Me.colCampaign.DataPropertyName = "CampaignName"
        Me.colCampaign.HeaderText = "Campaign"
        Me.colCampaign.Name = "colCampaign"
        Me.colCampaign.Width = 200
        '
        'colTo
        '
        Me.colTo.DataPropertyName = "To"
        Me.colTo.HeaderText = "Sent To"
        Me.colTo.Name = "colTo"
        Me.colTo.Width = 150
        '
        'colDetails
        '
        Me.colDetails.DataPropertyName = "Details"
        Me.colDetails.HeaderText = "Status"
        Me.colDetails.Name = "colDetails"
        Me.colDetails.Width = 150
        '
        'colSent
        '
        Me.colSent.DataPropertyName = "IsSent"
        Me.colSent.HeaderText = "Sent"
        Me.colSent.Name = "colSent"
        Me.colSent.Width = 40
        '
        'colSentSince
        '
        Me.colSentSince.DataPropertyName = "SentSince"
        Me.colSentSince.HeaderText = "Days Since Sent"
        Me.colSentSince.Name = "colSentSince"
        Me.colSentSince.Width = 60
        '
        'btnSentTo
        '
        Me.btnSentTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSentTo.Location = New System.Drawing.Point(622, 66)
        Me.btnSentTo.Name = "btnSentTo"
        Me.btnSentTo.Size = New System.Drawing.Size(110, 23)
        Me.btnSentTo.TabIndex = 4
        Me.btnSentTo.Text = "Change Sent To..."
        Me.btnSentTo.UseVisualStyleBackColor = True
        '
        'btnChecks
        '
        Me.btnChecks.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChecks.Location = New System.Drawing.Point(622, 95)
        Me.btnChecks.Name = "btnChecks"
        Me.btnChecks.Size = New System.Drawing.Size(110, 23)
        Me.btnChecks.TabIndex = 5
        Me.btnChecks.Text = "Checks..."
        Me.btnChecks.UseVisualStyleBackColor = True
        '
        'btnActivities
        '
        Me.btnActivities.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnActivities.Location = New System.Drawing.Point(622, 124)
        Me.btnActivities.Name = "btnActivities"
        Me.btnActivities.Size = New System.Drawing.Size(110, 23)
        Me.btnActivities.TabIndex = 6
        Me.btnActivities.Text = "Activities..."
        Me.btnActivities.UseVisualStyleBackColor = True
        '
        'btnSendTest
        '
        Me.btnSendTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSendTest.Location = New System.Drawing.Point(622, 153)
        Me.btnSendTest.Name = "btnSendTest"
        Me.btnSendTest.Size = New System.Drawing.Size(110, 23)
        Me.btnSendTest.TabIndex = 7
        Me.btnSendTest.Text = "Send a Test..."
        Me.btnSendTest.UseVisualStyleBackColor = True
        '
        'btnEmailsNotInAct
        '
        Me.btnEmailsNotInAct.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEmailsNotInAct.Location = New System.Drawing.Point(622, 182)
        Me.btnEmailsNotInAct.Name = "btnEmailsNotInAct"
        Me.btnEmailsNotInAct.Size = New System.Drawing.Size(110, 23)
        Me.btnEmailsNotInAct.TabIndex = 8
        Me.btnEmailsNotInAct.Text = "Emails Not In Act..."
        Me.btnEmailsNotInAct.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(622, 303)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(110, 23)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(744, 338)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnEmailsNotInAct)
        Me.Controls.Add(Me.btnSendTest)
        Me.Controls.Add(Me.btnActivities)
        Me.Controls.Add(Me.btnChecks)
        Me.Controls.Add(Me.btnSentTo)
        Me.Controls.Add(Me.grid)
        Me.Controls.Add(Me.cboLists)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mailchimp Plugin III"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents mnuOptions As ToolStripMenuItem
    Friend WithEvents mnuApiKeys As ToolStripMenuItem
    Friend WithEvents Label1 As Label
    Friend WithEvents cboLists As ComboBox
    Friend WithEvents grid As DataGridView
    Friend WithEvents colCampaign As DataGridViewTextBoxColumn
    Friend WithEvents colTo As DataGridViewTextBoxColumn
    Friend WithEvents colDetails As DataGridViewTextBoxColumn
    Friend WithEvents colSent As DataGridViewCheckBoxColumn
    Friend WithEvents colSentSince As DataGridViewTextBoxColumn
    Friend WithEvents btnSentTo As Button
    Friend WithEvents btnChecks As Button
    Friend WithEvents btnActivities As Button
    Friend WithEvents btnSendTest As Button
    Friend WithEvents btnEmailsNotInAct As Button
    Friend WithEvents btnClose As Button
End Class
