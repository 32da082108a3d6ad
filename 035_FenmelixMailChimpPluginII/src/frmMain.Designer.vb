<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Friend WithEvents mnuTopHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreferences As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIntegrate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOrderNow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTopLookup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportList As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuTopCampaigns = New System.Windows.Forms.MenuItem()
        Me.mnuNewCampaign = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuManageCampaigns = New System.Windows.Forms.MenuItem()
        Me.mnuManageSegments = New System.Windows.Forms.MenuItem()
        Me.mnuTopLookup = New System.Windows.Forms.MenuItem()
        Me.mnuLookup = New System.Windows.Forms.MenuItem()
        Me.mnuLookupUnsubscribed = New System.Windows.Forms.MenuItem()
        Me.mnuTopImportExport = New System.Windows.Forms.MenuItem()
        Me.mnuImportList = New System.Windows.Forms.MenuItem()
        Me.mnuImportCampaign = New System.Windows.Forms.MenuItem()
        Me.mnuUpdateUnsubscribedCleaned = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuExport = New System.Windows.Forms.MenuItem()
        Me.mnuMaintenance = New System.Windows.Forms.MenuItem()
        Me.mnuCompare = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuUnsubscribeMembers = New System.Windows.Forms.MenuItem()
        Me.mnuDeleteMembers = New System.Windows.Forms.MenuItem()
        Me.mnuOptions = New System.Windows.Forms.MenuItem()
        Me.mnuFieldMapping = New System.Windows.Forms.MenuItem()
        Me.mnuHistoryTypes = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.mnuLogFile = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.mnuPreferences = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.mnuIntegrate = New System.Windows.Forms.MenuItem()
        Me.mnuOrderNow = New System.Windows.Forms.MenuItem()
        Me.mnuTopHelp = New System.Windows.Forms.MenuItem()
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem()
        Me.mnuUpdate = New System.Windows.Forms.MenuItem()
        Me.mnuSep = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbCampaign = New System.Windows.Forms.Label()
        Me.lbList = New System.Windows.Forms.Label()
        Me.lbCampaignCount = New System.Windows.Forms.Label()
        Me.lbListCount = New System.Windows.Forms.Label()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTopCampaigns, Me.mnuTopLookup, Me.mnuTopImportExport, Me.mnuMaintenance, Me.mnuOptions, Me.mnuOrderNow, Me.mnuTopHelp})
        '
        'mnuTopCampaigns
        '
        Me.mnuTopCampaigns.Index = 0
        Me.mnuTopCampaigns.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewCampaign, Me.MenuItem2, Me.mnuManageCampaigns, Me.mnuManageSegments})
        Me.mnuTopCampaigns.Text = "Campaigns"
        '
        'mnuNewCampaign
        '
        Me.mnuNewCampaign.Index = 0
        Me.mnuNewCampaign.Text = "New Campaign..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'mnuManageCampaigns
        '
        Me.mnuManageCampaigns.Index = 2
        Me.mnuManageCampaigns.Text = "Manage Campaigns..."
        '
        'mnuManageSegments
        '
        Me.mnuManageSegments.Index = 3
        Me.mnuManageSegments.Text = "Manage Static Segments..."
        '
        'mnuTopLookup
        '
        Me.mnuTopLookup.Index = 1
        Me.mnuTopLookup.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLookup, Me.mnuLookupUnsubscribed})
        Me.mnuTopLookup.Text = "Lookups"
        '
        'mnuLookup
        '
        Me.mnuLookup.Index = 0
        Me.mnuLookup.Text = "Subscribers..."
        '
        'mnuLookupUnsubscribed
        '
        Me.mnuLookupUnsubscribed.Index = 1
        Me.mnuLookupUnsubscribed.Text = "Unsubscribed/Cleaned Contacts..."
        '
        'mnuTopImportExport
        '
        Me.mnuTopImportExport.Index = 2
        Me.mnuTopImportExport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImportList, Me.mnuImportCampaign, Me.mnuUpdateUnsubscribedCleaned, Me.MenuItem5, Me.mnuExport})
        Me.mnuTopImportExport.Text = "Import/Export"
        '
        'mnuImportList
        '
        Me.mnuImportList.Index = 0
        Me.mnuImportList.Text = "Import Subscribers from MailChimp..."
        '
        'mnuImportCampaign
        '
        Me.mnuImportCampaign.Index = 1
        Me.mnuImportCampaign.Text = "Import Campaign Results from MailChimp..."
        '
        'mnuUpdateUnsubscribedCleaned
        '
        Me.mnuUpdateUnsubscribedCleaned.Index = 2
        Me.mnuUpdateUnsubscribedCleaned.Text = "Update Unsubscribed/Cleaned..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.Text = "-"
        '
        'mnuExport
        '
        Me.mnuExport.Index = 4
        Me.mnuExport.Text = "Export Act! Contacts to a MailChimp List..."
        '
        'mnuMaintenance
        '
        Me.mnuMaintenance.Index = 3
        Me.mnuMaintenance.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCompare, Me.MenuItem4, Me.mnuUnsubscribeMembers, Me.mnuDeleteMembers})
        Me.mnuMaintenance.Text = "Maintenance"
        '
        'mnuCompare
        '
        Me.mnuCompare.Index = 0
        Me.mnuCompare.Text = "Compare..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'mnuUnsubscribeMembers
        '
        Me.mnuUnsubscribeMembers.Index = 2
        Me.mnuUnsubscribeMembers.Text = "Unsubscribe..."
        '
        'mnuDeleteMembers
        '
        Me.mnuDeleteMembers.Index = 3
        Me.mnuDeleteMembers.Text = "Delete Subscribers..."
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 4
        Me.mnuOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFieldMapping, Me.mnuHistoryTypes, Me.MenuItem8, Me.mnuLogFile, Me.MenuItem10, Me.mnuPreferences, Me.MenuItem6, Me.mnuIntegrate})
        Me.mnuOptions.Text = "Options"
        '
        'mnuFieldMapping
        '
        Me.mnuFieldMapping.Index = 0
        Me.mnuFieldMapping.Text = "Field Maps..."
        '
        'mnuHistoryTypes
        '
        Me.mnuHistoryTypes.Index = 1
        Me.mnuHistoryTypes.Text = "History Types..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Text = "-"
        '
        'mnuLogFile
        '
        Me.mnuLogFile.Index = 3
        Me.mnuLogFile.Text = "Open Log File"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 4
        Me.MenuItem10.Text = "-"
        '
        'mnuPreferences
        '
        Me.mnuPreferences.Index = 5
        Me.mnuPreferences.Text = "Preferences..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 6
        Me.MenuItem6.Text = "-"
        '
        'mnuIntegrate
        '
        Me.mnuIntegrate.Index = 7
        Me.mnuIntegrate.Text = "Integrate with ACT!..."
        '
        'mnuOrderNow
        '
        Me.mnuOrderNow.Index = 5
        Me.mnuOrderNow.Text = "Order Now"
        '
        'mnuTopHelp
        '
        Me.mnuTopHelp.Index = 6
        Me.mnuTopHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuUpdate, Me.mnuSep, Me.mnuAbout})
        Me.mnuTopHelp.Text = "Help"
        '
        'mnuOnlineHelp
        '
        Me.mnuOnlineHelp.Index = 0
        Me.mnuOnlineHelp.Text = "Online help"
        '
        'mnuUpdate
        '
        Me.mnuUpdate.Index = 1
        Me.mnuUpdate.Text = "Check for update"
        '
        'mnuSep
        '
        Me.mnuSep.Index = 2
        Me.mnuSep.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 3
        Me.mnuAbout.Text = "About..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = -1
        Me.MenuItem3.Text = "-"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 175)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(618, 22)
        Me.StatusStrip1.SizingGrip = false
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'BackgroundWorker1
        '
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbCampaign)
        Me.GroupBox1.Controls.Add(Me.lbList)
        Me.GroupBox1.Controls.Add(Me.lbCampaignCount)
        Me.GroupBox1.Controls.Add(Me.lbListCount)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(12, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(406, 142)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Found on MailChimp Server:"
        '
        'lbCampaign
        '
        Me.lbCampaign.BackColor = System.Drawing.Color.Maroon
        Me.lbCampaign.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbCampaign.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCampaign.ForeColor = System.Drawing.Color.White
        Me.lbCampaign.Location = New System.Drawing.Point(121, 28)
        Me.lbCampaign.Name = "lbCampaign"
        Me.lbCampaign.Size = New System.Drawing.Size(93, 23)
        Me.lbCampaign.TabIndex = 16
        Me.lbCampaign.Text = "Campaigns"
        Me.lbCampaign.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbList
        '
        Me.lbList.BackColor = System.Drawing.Color.Maroon
        Me.lbList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbList.ForeColor = System.Drawing.Color.White
        Me.lbList.Location = New System.Drawing.Point(22, 28)
        Me.lbList.Name = "lbList"
        Me.lbList.Size = New System.Drawing.Size(93, 23)
        Me.lbList.TabIndex = 15
        Me.lbList.Text = "Lists"
        Me.lbList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbCampaignCount
        '
        Me.lbCampaignCount.BackColor = System.Drawing.Color.White
        Me.lbCampaignCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbCampaignCount.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbCampaignCount.Font = New System.Drawing.Font("Arial Narrow", 36!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCampaignCount.ForeColor = System.Drawing.Color.Maroon
        Me.lbCampaignCount.Location = New System.Drawing.Point(121, 54)
        Me.lbCampaignCount.Name = "lbCampaignCount"
        Me.lbCampaignCount.Size = New System.Drawing.Size(93, 65)
        Me.lbCampaignCount.TabIndex = 14
        Me.lbCampaignCount.Text = "0"
        Me.lbCampaignCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbListCount
        '
        Me.lbListCount.BackColor = System.Drawing.Color.White
        Me.lbListCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbListCount.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbListCount.Font = New System.Drawing.Font("Arial Narrow", 36!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbListCount.ForeColor = System.Drawing.Color.Maroon
        Me.lbListCount.Location = New System.Drawing.Point(22, 54)
        Me.lbListCount.Name = "lbListCount"
        Me.lbListCount.Size = New System.Drawing.Size(93, 65)
        Me.lbListCount.TabIndex = 13
        Me.lbListCount.Text = "0"
        Me.lbListCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMain
        '
        Me.AllowDrop = true
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(618, 197)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = false
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MailChimp Plugin for Act! II"
        Me.StatusStrip1.ResumeLayout(false)
        Me.StatusStrip1.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuImportCampaign As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents mnuExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLookup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFieldMapping As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLookupUnsubscribed As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLogFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHistoryTypes As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTopImportExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTopCampaigns As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManageCampaigns As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManageSegments As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewCampaign As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMaintenance As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnsubscribeMembers As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteMembers As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompare As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents lbCampaignCount As System.Windows.Forms.Label
    Friend WithEvents lbListCount As System.Windows.Forms.Label
    Friend WithEvents lbCampaign As System.Windows.Forms.Label
    Friend WithEvents lbList As System.Windows.Forms.Label
    Friend WithEvents mnuUpdateUnsubscribedCleaned As System.Windows.Forms.MenuItem
End Class
