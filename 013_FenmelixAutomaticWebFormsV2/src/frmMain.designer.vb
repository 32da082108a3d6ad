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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cboForms = New System.Windows.Forms.ComboBox()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuNewForm = New System.Windows.Forms.MenuItem()
        Me.mnuEditForm = New System.Windows.Forms.MenuItem()
        Me.mnuEditFormBasicDetails = New System.Windows.Forms.MenuItem()
        Me.mnuEditLayout = New System.Windows.Forms.MenuItem()
        Me.mnuEditFormStyle = New System.Windows.Forms.MenuItem()
        Me.mnuPagesAndGroups = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.mnuAddons = New System.Windows.Forms.MenuItem()
        Me.mnuPaymentSettings = New System.Windows.Forms.MenuItem()
        Me.mnuBeyondTrustSettings = New System.Windows.Forms.MenuItem()
        Me.mnuSaveAndResumeDetails = New System.Windows.Forms.MenuItem()
        Me.mnuValidationSettings = New System.Windows.Forms.MenuItem()
        Me.mnuOptinSettings = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.mnuEmailToSubmitter = New System.Windows.Forms.MenuItem()
        Me.mnuInternalEmail = New System.Windows.Forms.MenuItem()
        Me.mnuTicketNumber = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.mnuGoogleAnalytics = New System.Windows.Forms.MenuItem()
        Me.mnuFacebookPixels = New System.Windows.Forms.MenuItem()
        Me.mnuRenameForm = New System.Windows.Forms.MenuItem()
        Me.mnuDuplicateForm = New System.Windows.Forms.MenuItem()
        Me.mnuConvert = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuDeleteForm = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.mnuCopyFormURL = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuNewFormSeries = New System.Windows.Forms.MenuItem()
        Me.mnuEditFormSeries = New System.Windows.Forms.MenuItem()
        Me.mnuRenameFormSeries = New System.Windows.Forms.MenuItem()
        Me.mnuDuplicateFormSeries = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.mnuDeleteFormSeries = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.mnuCopyFormSeriesURL = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.mnuEditImportSettings = New System.Windows.Forms.MenuItem()
        Me.mnuResetImportData = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.mnuUploadRecords = New System.Windows.Forms.MenuItem()
        Me.mnuUploadLookup = New System.Windows.Forms.MenuItem()
        Me.mnuOptions = New System.Windows.Forms.MenuItem()
        Me.mnuSync = New System.Windows.Forms.MenuItem()
        Me.mnuMultipleDatabases = New System.Windows.Forms.MenuItem()
        Me.mnuMemoryManagement = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.mnuIntegrate = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.mnuSubscriptionInfo = New System.Windows.Forms.MenuItem()
        Me.mnuSubscribe = New System.Windows.Forms.MenuItem()
        Me.mnuExtend = New System.Windows.Forms.MenuItem()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.mnuSubscribeAddon = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.mnuGDPR = New System.Windows.Forms.MenuItem()
        Me.mnuDeclaration = New System.Windows.Forms.MenuItem()
        Me.mnuDownloadGDPR = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.bgwGetForms = New System.ComponentModel.BackgroundWorker()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyURLToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.bgwGetUnsyncedResults = New System.ComponentModel.BackgroundWorker()
        Me.lbLabelLastImport = New System.Windows.Forms.Label()
        Me.lnkURL = New System.Windows.Forms.LinkLabel()
        Me.lbLastImportDate = New System.Windows.Forms.Label()
        Me.gb = New System.Windows.Forms.GroupBox()
        Me.pnNoForm = New System.Windows.Forms.Panel()
        Me.lbNotConnectedMessage = New System.Windows.Forms.Label()
        Me.btnGDPRDeclaration = New System.Windows.Forms.Button()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenu1.SuspendLayout()
        Me.gb.SuspendLayout()
        Me.pnNoForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboForms
        '
        Me.cboForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForms.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboForms.FormattingEnabled = True
        Me.cboForms.Location = New System.Drawing.Point(108, 18)
        Me.cboForms.Name = "cboForms"
        Me.cboForms.Size = New System.Drawing.Size(236, 21)
        Me.cboForms.Sorted = True
        Me.cboForms.TabIndex = 0
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem3, Me.MenuItem8, Me.MenuItem11, Me.mnuOptions, Me.MenuItem10, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewForm, Me.mnuEditForm, Me.mnuRenameForm, Me.mnuDuplicateForm, Me.mnuConvert, Me.MenuItem5, Me.mnuDeleteForm, Me.MenuItem7, Me.mnuCopyFormURL})
        Me.MenuItem1.Text = "Forms"
        '
        'mnuNewForm
        '
        Me.mnuNewForm.Index = 0
        Me.mnuNewForm.Text = "&New Form..."
        '
        'mnuEditForm
        '
        Me.mnuEditForm.Enabled = False
        Me.mnuEditForm.Index = 1
        Me.mnuEditForm.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditFormBasicDetails, Me.mnuEditLayout, Me.mnuEditFormStyle, Me.mnuPagesAndGroups, Me.MenuItem9, Me.mnuAddons, Me.mnuSaveAndResumeDetails, Me.mnuValidationSettings, Me.mnuOptinSettings, Me.MenuItem13, Me.MenuItem12, Me.MenuItem14})
        Me.mnuEditForm.Text = "Edit Form"
        '
        'mnuEditFormBasicDetails
        '
        Me.mnuEditFormBasicDetails.Index = 0
        Me.mnuEditFormBasicDetails.Shortcut = System.Windows.Forms.Shortcut.CtrlB
        Me.mnuEditFormBasicDetails.Text = "&Basic Details..."
        '
        'mnuEditLayout
        '
        Me.mnuEditLayout.Index = 1
        Me.mnuEditLayout.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Me.mnuEditLayout.Text = "Layout..."
        '
        'mnuEditFormStyle
        '
        Me.mnuEditFormStyle.Index = 2
        Me.mnuEditFormStyle.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuEditFormStyle.Text = "&Style..."
        '
        'mnuPagesAndGroups
        '
        Me.mnuPagesAndGroups.Index = 3
        Me.mnuPagesAndGroups.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mnuPagesAndGroups.Text = "&Pages or Sections..."
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 4
        Me.MenuItem9.Text = "-"
        '
        'mnuAddons
        '
        Me.mnuAddons.Index = 5
        Me.mnuAddons.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPaymentSettings, Me.mnuBeyondTrustSettings})
        Me.mnuAddons.Text = "Add-ons"
        '
        'mnuPaymentSettings
        '
        Me.mnuPaymentSettings.Index = 0
        Me.mnuPaymentSettings.Text = "Payment Add-on Settings..."
        '
        'mnuBeyondTrustSettings
        '
        Me.mnuBeyondTrustSettings.Index = 1
        Me.mnuBeyondTrustSettings.Text = "BeyondTrust Add-on Settings..."
        '
        'mnuSaveAndResumeDetails
        '
        Me.mnuSaveAndResumeDetails.Index = 6
        Me.mnuSaveAndResumeDetails.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.mnuSaveAndResumeDetails.Text = "Save and Resume Details..."
        '
        'mnuValidationSettings
        '
        Me.mnuValidationSettings.Index = 7
        Me.mnuValidationSettings.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnuValidationSettings.Text = "Validation Settings..."
        '
        'mnuOptinSettings
        '
        Me.mnuOptinSettings.Index = 8
        Me.mnuOptinSettings.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuOptinSettings.Text = "Opt-In Settings..."
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 9
        Me.MenuItem13.Text = "-"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 10
        Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEmailToSubmitter, Me.mnuInternalEmail, Me.mnuTicketNumber})
        Me.MenuItem12.Text = "Server Triggers"
        '
        'mnuEmailToSubmitter
        '
        Me.mnuEmailToSubmitter.Index = 0
        Me.mnuEmailToSubmitter.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.mnuEmailToSubmitter.Text = "E-mail to the Submitter..."
        '
        'mnuInternalEmail
        '
        Me.mnuInternalEmail.Index = 1
        Me.mnuInternalEmail.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Me.mnuInternalEmail.Text = "Internal Email Notification..."
        '
        'mnuTicketNumber
        '
        Me.mnuTicketNumber.Index = 2
        Me.mnuTicketNumber.Shortcut = System.Windows.Forms.Shortcut.CtrlT
        Me.mnuTicketNumber.Text = "Ticket Number..."
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 11
        Me.MenuItem14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuGoogleAnalytics, Me.mnuFacebookPixels})
        Me.MenuItem14.Text = "Tracking"
        '
        'mnuGoogleAnalytics
        '
        Me.mnuGoogleAnalytics.Index = 0
        Me.mnuGoogleAnalytics.Text = "Google Analytics..."
        '
        'mnuFacebookPixels
        '
        Me.mnuFacebookPixels.Index = 1
        Me.mnuFacebookPixels.Text = "Facebook Pixels..."
        '
        'mnuRenameForm
        '
        Me.mnuRenameForm.Enabled = False
        Me.mnuRenameForm.Index = 2
        Me.mnuRenameForm.Text = "Rename Form..."
        '
        'mnuDuplicateForm
        '
        Me.mnuDuplicateForm.Enabled = False
        Me.mnuDuplicateForm.Index = 3
        Me.mnuDuplicateForm.Text = "Duplicate Form..."
        '
        'mnuConvert
        '
        Me.mnuConvert.Index = 4
        Me.mnuConvert.Text = "Convert Older Form..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 5
        Me.MenuItem5.Text = "-"
        '
        'mnuDeleteForm
        '
        Me.mnuDeleteForm.Enabled = False
        Me.mnuDeleteForm.Index = 6
        Me.mnuDeleteForm.Text = "Delete Form"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 7
        Me.MenuItem7.Text = "-"
        '
        'mnuCopyFormURL
        '
        Me.mnuCopyFormURL.Enabled = False
        Me.mnuCopyFormURL.Index = 8
        Me.mnuCopyFormURL.Text = "Copy Form URL to Clipboard"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewFormSeries, Me.mnuEditFormSeries, Me.mnuRenameFormSeries, Me.mnuDuplicateFormSeries, Me.MenuItem15, Me.mnuDeleteFormSeries, Me.MenuItem17, Me.mnuCopyFormSeriesURL})
        Me.MenuItem3.Text = "Series"
        '
        'mnuNewFormSeries
        '
        Me.mnuNewFormSeries.Index = 0
        Me.mnuNewFormSeries.Text = "New Form Series..."
        '
        'mnuEditFormSeries
        '
        Me.mnuEditFormSeries.Enabled = False
        Me.mnuEditFormSeries.Index = 1
        Me.mnuEditFormSeries.Text = "Edit Form Series..."
        '
        'mnuRenameFormSeries
        '
        Me.mnuRenameFormSeries.Enabled = False
        Me.mnuRenameFormSeries.Index = 2
        Me.mnuRenameFormSeries.Text = "Rename Form Series..."
        '
        'mnuDuplicateFormSeries
        '
        Me.mnuDuplicateFormSeries.Enabled = False
        Me.mnuDuplicateFormSeries.Index = 3
        Me.mnuDuplicateFormSeries.Text = "Duplicate Form Series..."
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 4
        Me.MenuItem15.Text = "-"
        '
        'mnuDeleteFormSeries
        '
        Me.mnuDeleteFormSeries.Enabled = False
        Me.mnuDeleteFormSeries.Index = 5
        Me.mnuDeleteFormSeries.Text = "Delete Form Series"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 6
        Me.MenuItem17.Text = "-"
        '
        'mnuCopyFormSeriesURL
        '
        Me.mnuCopyFormSeriesURL.Enabled = False
        Me.mnuCopyFormSeriesURL.Index = 7
        Me.mnuCopyFormSeriesURL.Text = "Copy Form Series URL to Clipboard"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditImportSettings, Me.mnuResetImportData})
        Me.MenuItem8.Text = "Import"
        '
        'mnuEditImportSettings
        '
        Me.mnuEditImportSettings.Enabled = False
        Me.mnuEditImportSettings.Index = 0
        Me.mnuEditImportSettings.Text = "Edit Import Settings..."
        '
        'mnuResetImportData
        '
        Me.mnuResetImportData.Enabled = False
        Me.mnuResetImportData.Index = 1
        Me.mnuResetImportData.Text = "Reset Import Data..."
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 3
        Me.MenuItem11.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUploadRecords, Me.mnuUploadLookup})
        Me.MenuItem11.Text = "Uploads"
        '
        'mnuUploadRecords
        '
        Me.mnuUploadRecords.Enabled = False
        Me.mnuUploadRecords.Index = 0
        Me.mnuUploadRecords.Text = "Upload Records For Validation..."
        '
        'mnuUploadLookup
        '
        Me.mnuUploadLookup.Enabled = False
        Me.mnuUploadLookup.Index = 1
        Me.mnuUploadLookup.Text = "Manage Uploaded Records..."
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 4
        Me.mnuOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSync, Me.mnuMultipleDatabases, Me.mnuMemoryManagement, Me.MenuItem6, Me.mnuIntegrate})
        Me.mnuOptions.Text = "Options"
        '
        'mnuSync
        '
        Me.mnuSync.Index = 0
        Me.mnuSync.Text = "Synchronization Environment..."
        '
        'mnuMultipleDatabases
        '
        Me.mnuMultipleDatabases.Index = 1
        Me.mnuMultipleDatabases.Text = "Multiple Databases..."
        '
        'mnuMemoryManagement
        '
        Me.mnuMemoryManagement.Index = 2
        Me.mnuMemoryManagement.Text = "Memory Management Options..."
        Me.mnuMemoryManagement.Visible = False
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 3
        Me.MenuItem6.Text = "-"
        '
        'mnuIntegrate
        '
        Me.mnuIntegrate.Index = 4
        Me.mnuIntegrate.Text = "Integrate with Act!..."
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 5
        Me.MenuItem10.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSubscriptionInfo, Me.mnuSubscribe, Me.mnuExtend, Me.MenuItem19, Me.mnuSubscribeAddon, Me.MenuItem18, Me.mnuGDPR})
        Me.MenuItem10.Text = "Subscription"
        '
        'mnuSubscriptionInfo
        '
        Me.mnuSubscriptionInfo.Index = 0
        Me.mnuSubscriptionInfo.Text = "Subscription Information..."
        '
        'mnuSubscribe
        '
        Me.mnuSubscribe.Index = 1
        Me.mnuSubscribe.Text = "Subscribe to a Paid Plan..."
        '
        'mnuExtend
        '
        Me.mnuExtend.Index = 2
        Me.mnuExtend.Text = "Extend your Subscription..."
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 3
        Me.MenuItem19.Text = "-"
        '
        'mnuSubscribeAddon
        '
        Me.mnuSubscribeAddon.Index = 4
        Me.mnuSubscribeAddon.Text = "Subscribe to an Add-on..."
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 5
        Me.MenuItem18.Text = "-"
        '
        'mnuGDPR
        '
        Me.mnuGDPR.Index = 6
        Me.mnuGDPR.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDeclaration, Me.mnuDownloadGDPR})
        Me.mnuGDPR.Text = "GDPR"
        '
        'mnuDeclaration
        '
        Me.mnuDeclaration.Index = 0
        Me.mnuDeclaration.Text = "Declaration..."
        '
        'mnuDownloadGDPR
        '
        Me.mnuDownloadGDPR.Index = 1
        Me.mnuDownloadGDPR.Text = "Download GDPR Contract"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 6
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.MenuItem4, Me.mnuAbout})
        Me.MenuItem2.Text = "Help"
        '
        'mnuOnlineHelp
        '
        Me.mnuOnlineHelp.Index = 0
        Me.mnuOnlineHelp.Text = "Online Help"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(21, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Web Page:"
        '
        'bgwGetForms
        '
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ContextMenuStrip = Me.ContextMenu1
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 165)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(553, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyURLToClipboardToolStripMenuItem})
        Me.ContextMenu1.Name = "mnuCopyURLToClipboard2"
        Me.ContextMenu1.Size = New System.Drawing.Size(196, 26)
        '
        'CopyURLToClipboardToolStripMenuItem
        '
        Me.CopyURLToClipboardToolStripMenuItem.Name = "CopyURLToClipboardToolStripMenuItem"
        Me.CopyURLToClipboardToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.CopyURLToClipboardToolStripMenuItem.Text = "Copy URL to Clipboard"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'bgwGetUnsyncedResults
        '
        '
        'lbLabelLastImport
        '
        Me.lbLabelLastImport.AutoSize = True
        Me.lbLabelLastImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLabelLastImport.Location = New System.Drawing.Point(21, 68)
        Me.lbLabelLastImport.Name = "lbLabelLastImport"
        Me.lbLabelLastImport.Size = New System.Drawing.Size(62, 13)
        Me.lbLabelLastImport.TabIndex = 8
        Me.lbLabelLastImport.Text = "Last Import:"
        '
        'lnkURL
        '
        Me.lnkURL.AutoSize = True
        Me.lnkURL.Location = New System.Drawing.Point(110, 42)
        Me.lnkURL.Name = "lnkURL"
        Me.lnkURL.Size = New System.Drawing.Size(43, 13)
        Me.lnkURL.TabIndex = 9
        Me.lnkURL.TabStop = True
        Me.lnkURL.Text = "lnkURL"
        '
        'lbLastImportDate
        '
        Me.lbLastImportDate.AutoSize = True
        Me.lbLastImportDate.Location = New System.Drawing.Point(110, 68)
        Me.lbLastImportDate.Name = "lbLastImportDate"
        Me.lbLastImportDate.Size = New System.Drawing.Size(30, 13)
        Me.lbLastImportDate.TabIndex = 10
        Me.lbLastImportDate.Text = "Date"
        '
        'gb
        '
        Me.gb.Controls.Add(Me.pnNoForm)
        Me.gb.Controls.Add(Me.lbLastImportDate)
        Me.gb.Controls.Add(Me.lnkURL)
        Me.gb.Controls.Add(Me.Label2)
        Me.gb.Controls.Add(Me.lbLabelLastImport)
        Me.gb.Location = New System.Drawing.Point(15, 22)
        Me.gb.Name = "gb"
        Me.gb.Size = New System.Drawing.Size(470, 122)
        Me.gb.TabIndex = 11
        Me.gb.TabStop = False
        Me.gb.Text = "Form or Series:"
        '
        'pnNoForm
        '
        Me.pnNoForm.Controls.Add(Me.lbNotConnectedMessage)
        Me.pnNoForm.Location = New System.Drawing.Point(6, 21)
        Me.pnNoForm.Name = "pnNoForm"
        Me.pnNoForm.Size = New System.Drawing.Size(323, 84)
        Me.pnNoForm.TabIndex = 14
        '
        'lbNotConnectedMessage
        '
        Me.lbNotConnectedMessage.Location = New System.Drawing.Point(22, 11)
        Me.lbNotConnectedMessage.Name = "lbNotConnectedMessage"
        Me.lbNotConnectedMessage.Size = New System.Drawing.Size(286, 63)
        Me.lbNotConnectedMessage.TabIndex = 0
        Me.lbNotConnectedMessage.Text = "You have not created any forms yet or you are not connected to the FormsVendor.e" & _
    "xample server." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To cr" & _
    "eate a new form, go to Forms>New Form..."
        '
        'btnGDPRDeclaration
        '
        Me.btnGDPRDeclaration.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGDPRDeclaration.Location = New System.Drawing.Point(433, 165)
        Me.btnGDPRDeclaration.Name = "btnGDPRDeclaration"
        Me.btnGDPRDeclaration.Size = New System.Drawing.Size(120, 23)
        Me.btnGDPRDeclaration.TabIndex = 12
        Me.btnGDPRDeclaration.Text = "GDPR Declaration..."
        Me.btnGDPRDeclaration.UseVisualStyleBackColor = True
        Me.btnGDPRDeclaration.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(553, 187)
        Me.Controls.Add(Me.btnGDPRDeclaration)
        Me.Controls.Add(Me.cboForms)
        Me.Controls.Add(Me.gb)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Automatic Web Forms II"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenu1.ResumeLayout(False)
        Me.gb.ResumeLayout(False)
        Me.gb.PerformLayout()
        Me.pnNoForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboForms As System.Windows.Forms.ComboBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewForm As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditForm As System.Windows.Forms.MenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bgwGetForms As System.ComponentModel.BackgroundWorker
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents bgwGetUnsyncedResults As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuDeleteForm As System.Windows.Forms.MenuItem
    Friend WithEvents lbLabelLastImport As System.Windows.Forms.Label
    Friend WithEvents lnkURL As System.Windows.Forms.LinkLabel
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopyFormURL As System.Windows.Forms.MenuItem
    Friend WithEvents lbLastImportDate As System.Windows.Forms.Label
    Friend WithEvents gb As System.Windows.Forms.GroupBox
    Friend WithEvents pnNoForm As System.Windows.Forms.Panel
    Friend WithEvents lbNotConnectedMessage As System.Windows.Forms.Label
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditImportSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuResetImportData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSubscriptionInfo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSubscribe As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExtend As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMemoryManagement As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewFormSeries As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditFormSeries As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteFormSeries As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopyFormSeriesURL As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDuplicateForm As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDuplicateFormSeries As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRenameForm As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRenameFormSeries As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUploadRecords As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUploadLookup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIntegrate As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyURLToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditFormBasicDetails As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditFormStyle As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPagesAndGroups As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSync As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEmailToSubmitter As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInternalEmail As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTicketNumber As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptinSettings As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuValidationSettings As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditLayout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMultipleDatabases As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGDPR As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDownloadGDPR As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeclaration As System.Windows.Forms.MenuItem
    Friend WithEvents btnGDPRDeclaration As System.Windows.Forms.Button
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGoogleAnalytics As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFacebookPixels As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAndResumeDetails As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSubscribeAddon As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddons As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaymentSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBeyondTrustSettings As System.Windows.Forms.MenuItem
End Class
