Namespace ACTExpo.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormIntegrate
    Inherits System.Windows.Forms.Form 

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkOpportunityDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkCalendar As System.Windows.Forms.CheckBox
    Friend WithEvents chkGroupDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompanyDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkTask As System.Windows.Forms.CheckBox
    Friend WithEvents chkContactDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkDashboard As System.Windows.Forms.CheckBox
    Friend WithEvents chkReports As System.Windows.Forms.CheckBox
    Friend WithEvents chkContactList As System.Windows.Forms.CheckBox
    Friend WithEvents chkGroupList As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompanyList As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpportunityList As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormIntegrate))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkOpportunityList = New System.Windows.Forms.CheckBox
        Me.chkGroupList = New System.Windows.Forms.CheckBox
        Me.chkCompanyList = New System.Windows.Forms.CheckBox
        Me.chkContactList = New System.Windows.Forms.CheckBox
        Me.chkReports = New System.Windows.Forms.CheckBox
        Me.chkDashboard = New System.Windows.Forms.CheckBox
        Me.chkTask = New System.Windows.Forms.CheckBox
        Me.chkOpportunityDetails = New System.Windows.Forms.CheckBox
        Me.chkCalendar = New System.Windows.Forms.CheckBox
        Me.chkGroupDetails = New System.Windows.Forms.CheckBox
        Me.chkCompanyDetails = New System.Windows.Forms.CheckBox
        Me.chkContactDetails = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkOpportunityList)
        Me.GroupBox1.Controls.Add(Me.chkGroupList)
        Me.GroupBox1.Controls.Add(Me.chkCompanyList)
        Me.GroupBox1.Controls.Add(Me.chkContactList)
        Me.GroupBox1.Controls.Add(Me.chkReports)
        Me.GroupBox1.Controls.Add(Me.chkDashboard)
        Me.GroupBox1.Controls.Add(Me.chkTask)
        Me.GroupBox1.Controls.Add(Me.chkOpportunityDetails)
        Me.GroupBox1.Controls.Add(Me.chkCalendar)
        Me.GroupBox1.Controls.Add(Me.chkGroupDetails)
        Me.GroupBox1.Controls.Add(Me.chkCompanyDetails)
        Me.GroupBox1.Controls.Add(Me.chkContactDetails)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(24, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 143)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Toolbar button added to the following views:"
        '
        'chkOpportunityList
        '
        Me.chkOpportunityList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOpportunityList.Location = New System.Drawing.Point(16, 107)
        Me.chkOpportunityList.Name = "chkOpportunityList"
        Me.chkOpportunityList.Size = New System.Drawing.Size(104, 24)
        Me.chkOpportunityList.TabIndex = 12
        Me.chkOpportunityList.Text = "Opportunity List"
        '
        'chkGroupList
        '
        Me.chkGroupList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGroupList.Location = New System.Drawing.Point(272, 50)
        Me.chkGroupList.Name = "chkGroupList"
        Me.chkGroupList.Size = New System.Drawing.Size(104, 24)
        Me.chkGroupList.TabIndex = 11
        Me.chkGroupList.Text = "Group List"
        '
        'chkCompanyList
        '
        Me.chkCompanyList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCompanyList.Location = New System.Drawing.Point(139, 50)
        Me.chkCompanyList.Name = "chkCompanyList"
        Me.chkCompanyList.Size = New System.Drawing.Size(104, 24)
        Me.chkCompanyList.TabIndex = 10
        Me.chkCompanyList.Text = "Company List"
        '
        'chkContactList
        '
        Me.chkContactList.Checked = True
        Me.chkContactList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContactList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkContactList.Location = New System.Drawing.Point(16, 50)
        Me.chkContactList.Name = "chkContactList"
        Me.chkContactList.Size = New System.Drawing.Size(104, 24)
        Me.chkContactList.TabIndex = 9
        Me.chkContactList.Text = "Contact List"
        '
        'chkReports
        '
        Me.chkReports.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkReports.Location = New System.Drawing.Point(272, 107)
        Me.chkReports.Name = "chkReports"
        Me.chkReports.Size = New System.Drawing.Size(104, 24)
        Me.chkReports.TabIndex = 8
        Me.chkReports.Text = "Reports"
        '
        'chkDashboard
        '
        Me.chkDashboard.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDashboard.Location = New System.Drawing.Point(272, 89)
        Me.chkDashboard.Name = "chkDashboard"
        Me.chkDashboard.Size = New System.Drawing.Size(104, 24)
        Me.chkDashboard.TabIndex = 7
        Me.chkDashboard.Text = "Dashboard"
        '
        'chkTask
        '
        Me.chkTask.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTask.Location = New System.Drawing.Point(139, 107)
        Me.chkTask.Name = "chkTask"
        Me.chkTask.Size = New System.Drawing.Size(104, 24)
        Me.chkTask.TabIndex = 6
        Me.chkTask.Text = "Task List"
        '
        'chkOpportunityDetails
        '
        Me.chkOpportunityDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOpportunityDetails.Location = New System.Drawing.Point(16, 89)
        Me.chkOpportunityDetails.Name = "chkOpportunityDetails"
        Me.chkOpportunityDetails.Size = New System.Drawing.Size(115, 24)
        Me.chkOpportunityDetails.TabIndex = 5
        Me.chkOpportunityDetails.Text = "Opportunity Details"
        '
        'chkCalendar
        '
        Me.chkCalendar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCalendar.Location = New System.Drawing.Point(139, 89)
        Me.chkCalendar.Name = "chkCalendar"
        Me.chkCalendar.Size = New System.Drawing.Size(104, 24)
        Me.chkCalendar.TabIndex = 4
        Me.chkCalendar.Text = "Calendar"
        '
        'chkGroupDetails
        '
        Me.chkGroupDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGroupDetails.Location = New System.Drawing.Point(272, 32)
        Me.chkGroupDetails.Name = "chkGroupDetails"
        Me.chkGroupDetails.Size = New System.Drawing.Size(104, 24)
        Me.chkGroupDetails.TabIndex = 3
        Me.chkGroupDetails.Text = "Group Details"
        '
        'chkCompanyDetails
        '
        Me.chkCompanyDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCompanyDetails.Location = New System.Drawing.Point(139, 32)
        Me.chkCompanyDetails.Name = "chkCompanyDetails"
        Me.chkCompanyDetails.Size = New System.Drawing.Size(104, 24)
        Me.chkCompanyDetails.TabIndex = 2
        Me.chkCompanyDetails.Text = "Company Details"
        '
        'chkContactDetails
        '
        Me.chkContactDetails.Checked = True
        Me.chkContactDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContactDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkContactDetails.Location = New System.Drawing.Point(16, 32)
        Me.chkContactDetails.Name = "chkContactDetails"
        Me.chkContactDetails.Size = New System.Drawing.Size(104, 24)
        Me.chkContactDetails.TabIndex = 0
        Me.chkContactDetails.Text = "Contact Details"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(440, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(440, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'FormIntegrate
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(520, 175)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormIntegrate"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Integrate with ACT!"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
