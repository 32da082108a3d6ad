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
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreferences As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIntegrate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOrderNow As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportList As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuLookup = New System.Windows.Forms.MenuItem()
        Me.mnuLookupUnsubscribed = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuImportList = New System.Windows.Forms.MenuItem()
        Me.mnuImportCampaign = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuExport = New System.Windows.Forms.MenuItem()
        Me.mnuOptions = New System.Windows.Forms.MenuItem()
        Me.mnuCreateCustomTable = New System.Windows.Forms.MenuItem()
        Me.mnuCampaignNameIssue = New System.Windows.Forms.MenuItem()
        Me.mnuRemoveTrackHistory = New System.Windows.Forms.MenuItem()
        Me.mnuFieldMapping = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.mnuLogFile = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.mnuPreferences = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.mnuIntegrate = New System.Windows.Forms.MenuItem()
        Me.mnuOrderNow = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem()
        Me.mnuUpdate = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbCampaigns = New System.Windows.Forms.LinkLabel()
        Me.lbGroups = New System.Windows.Forms.LinkLabel()
        Me.lbLists = New System.Windows.Forms.LinkLabel()
        Me.mnuHistoryTypes = New System.Windows.Forms.MenuItem()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnuOptions, Me.mnuOrderNow, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLookup, Me.mnuLookupUnsubscribed, Me.MenuItem3, Me.mnuImportList, Me.mnuImportCampaign, Me.MenuItem5, Me.mnuExport})
        Me.MenuItem1.Text = "Actions"
        '
        'mnuLookup
        '
        Me.mnuLookup.Index = 0
        Me.mnuLookup.Text = "Lookup Contacts in a MailChimp List..."
        '
        'mnuLookupUnsubscribed
        '
        Me.mnuLookupUnsubscribed.Index = 1
        Me.mnuLookupUnsubscribed.Text = "Lookup Unsubscribed/Cleaned Contacts..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'mnuImportList
        '
        Me.mnuImportList.Index = 3
        Me.mnuImportList.Text = "Import Contacts from a MailChimp List..."
        '
        'mnuImportCampaign
        '
        Me.mnuImportCampaign.Index = 4
        Me.mnuImportCampaign.Text = "Import Campaign Results from MailChimp..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 5
        Me.MenuItem5.Text = "-"
        '
        'mnuExport
        '
        Me.mnuExport.Index = 6
        Me.mnuExport.Text = "Export ACT! Contacts to a MailChimp List..."
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 1
        Me.mnuOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCreateCustomTable, Me.mnuCampaignNameIssue, Me.mnuRemoveTrackHistory, Me.mnuFieldMapping, Me.mnuHistoryTypes, Me.MenuItem8, Me.mnuLogFile, Me.MenuItem10, Me.mnuPreferences, Me.MenuItem6, Me.mnuIntegrate})
        Me.mnuOptions.Text = "Options"
        '
        'mnuCreateCustomTable
        '
        Me.mnuCreateCustomTable.Index = 0
        Me.mnuCreateCustomTable.Text = "Create the MailChimp Table"
        '
        'mnuCampaignNameIssue
        '
        Me.mnuCampaignNameIssue.Index = 1
        Me.mnuCampaignNameIssue.Text = "Fix Campaign Name Issue..."
        Me.mnuCampaignNameIssue.Visible = False
        '
        'mnuRemoveTrackHistory
        '
        Me.mnuRemoveTrackHistory.Index = 2
        Me.mnuRemoveTrackHistory.Text = "Remove History Tracking"
        '
        'mnuFieldMapping
        '
        Me.mnuFieldMapping.Index = 3
        Me.mnuFieldMapping.Text = "Field Maps..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 5
        Me.MenuItem8.Text = "-"
        '
        'mnuLogFile
        '
        Me.mnuLogFile.Index = 6
        Me.mnuLogFile.Text = "Open Log File"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 7
        Me.MenuItem10.Text = "-"
        '
        'mnuPreferences
        '
        Me.mnuPreferences.Index = 8
        Me.mnuPreferences.Text = "Preferences..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 9
        Me.MenuItem6.Text = "-"
        '
        'mnuIntegrate
        '
        Me.mnuIntegrate.Index = 10
        Me.mnuIntegrate.Text = "Integrate with ACT!..."
        '
        'mnuOrderNow
        '
        Me.mnuOrderNow.Index = 2
        Me.mnuOrderNow.Text = "Order Now"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuUpdate, Me.MenuItem4, Me.mnuAbout})
        Me.MenuItem2.Text = "Help"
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
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 3
        Me.mnuAbout.Text = "About..."
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 140)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(349, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbCampaigns)
        Me.GroupBox1.Controls.Add(Me.lbGroups)
        Me.GroupBox1.Controls.Add(Me.lbLists)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(308, 117)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Found on MailChimp Server:"
        '
        'lbCampaigns
        '
        Me.lbCampaigns.AutoSize = True
        Me.lbCampaigns.Location = New System.Drawing.Point(29, 73)
        Me.lbCampaigns.Name = "lbCampaigns"
        Me.lbCampaigns.Size = New System.Drawing.Size(104, 13)
        Me.lbCampaigns.TabIndex = 11
        Me.lbCampaigns.TabStop = True
        Me.lbCampaigns.Text = "No Campaign Found"
        '
        'lbGroups
        '
        Me.lbGroups.AutoSize = True
        Me.lbGroups.Location = New System.Drawing.Point(29, 52)
        Me.lbGroups.Name = "lbGroups"
        Me.lbGroups.Size = New System.Drawing.Size(86, 13)
        Me.lbGroups.TabIndex = 11
        Me.lbGroups.TabStop = True
        Me.lbGroups.Text = "No Group Found"
        '
        'lbLists
        '
        Me.lbLists.AutoSize = True
        Me.lbLists.Location = New System.Drawing.Point(29, 31)
        Me.lbLists.Name = "lbLists"
        Me.lbLists.Size = New System.Drawing.Size(73, 13)
        Me.lbLists.TabIndex = 11
        Me.lbLists.TabStop = True
        Me.lbLists.Text = "No List Found"
        '
        'mnuHistoryTypes
        '
        Me.mnuHistoryTypes.Index = 4
        Me.mnuHistoryTypes.Text = "History Types..."
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(349, 162)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MailChimp Plugin for ACT!"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuImportCampaign As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbCampaigns As System.Windows.Forms.LinkLabel
    Friend WithEvents lbGroups As System.Windows.Forms.LinkLabel
    Friend WithEvents lbLists As System.Windows.Forms.LinkLabel
    Friend WithEvents mnuExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLookup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateCustomTable As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFieldMapping As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLookupUnsubscribed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCampaignNameIssue As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLogFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As MenuItem
    Friend WithEvents mnuRemoveTrackHistory As MenuItem
    Friend WithEvents mnuHistoryTypes As MenuItem
End Class
