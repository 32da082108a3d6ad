' Main window of the Act! add-on for MailChimp. On load it checks that the custom tables exist,
' that the campaign-name field has the expected size, and that an API key is stored. If a key is
' stored, it counts the account's lists, campaigns and groups on a background worker while a
' splash dialog blocks the window. The worker fills the shared fields Status, CampaignCount,
' GroupCount and lstMailingLists, and the completion handler reads them to set the status bar and
' the three link labels. Menu items and link labels open separate dialogs for importing, lookup,
' export, field mapping and table setup, and some of these are gated by an administrator check.
Imports Act.Shared.Collections
Imports Fenmelix.ACTExpo
Imports Windows = System.Windows
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.MailChimpConnect
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo.Forms

Public Class frmMain

    Dim bValidApiKey As Boolean
    ''' <summary>
    ''' One splash instance is reused across loads. LoadDataFromServer shows it modally, and
    ''' RunWorkerCompleted closes it by setting its DialogResult.
    ''' </summary>
    Dim frmSplash As New frmSplash

#Region "Form and menu management"
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The cached result decides whether the create-tables menu item is offered.
        ' mnuCreateCustomTable_Click refreshes it after it runs.
        bTableAlreadyCreated = CustomTableExists()
        mnuCreateCustomTable.Visible = Not bTableAlreadyCreated

        ' The order page is offered only while the current user is not registered.
        mnuOrderNow.Visible = Not Plugin.ThisAddon.Registration.IsCurrentUserRegistered

        'Check if Api key is set, and if so load dataServer
        If APIKEY = String.Empty Then
            ' With no key no server call is made, so the list, campaign and group labels keep
            ' whatever text they already had.
            ToolStripStatusLabel1.Text = "Please enter your API key in the Options>Preferences window."
            ToolStripStatusLabel1.ForeColor = Color.Red
            bValidApiKey = False
        Else
            LoadDataFromServer()
        End If

        ' The campaign-name field of the results table is checked for a StringSizeAttribute. A
        ' size other than 100, for example 50, reveals the menu item that opens the field-length
        ' dialog. If the field is missing, nothing is checked.
        Dim objDbField As DBFieldDescriptor = CustomTables.GetExistingFieldDescriptor(MCResults.CampaignNameField, CustomTables.TableType.Results)

        If Not objDbField Is Nothing Then
            For Each a As Object In objDbField.Attributes
                If TypeOf (a) Is Act.Framework.MutableEntities.StringSizeAttribute Then
                    If CType(a, Act.Framework.MutableEntities.StringSizeAttribute).Size <> 100 Then
                        mnuCampaignNameIssue.Visible = True
                    End If
                End If
            Next
        End If

        ' The shared flag is cleared by mnuRemoveTrackHistory_Click, which also hides this item.
        mnuRemoveTrackHistory.Visible = AreFieldsHistoryTracking
    End Sub

    Private Sub LoadDataFromServer()
        ' A second call while a load is running is ignored rather than queued.
        If BackgroundWorker1.IsBusy Then Exit Sub
        ' The counters must be reset because DoWork adds to them with +=. Without the reset, a
        ' second load of 3 campaigns would report 6. An empty Status is what RunWorkerCompleted
        ' treats as success.
        Status = "" : GroupCount = 0 : CampaignCount = 0
        ' CancelAsync throws InvalidOperationException unless this is True, so it is set before
        ' the worker starts.
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.RunWorkerAsync()
        ' Sleep blocks the UI thread for one second before the splash appears.
        System.Threading.Thread.Sleep(1000)
        ' ShowDialog blocks until RunWorkerCompleted sets the splash result to Yes, or until the
        ' user cancels the splash. Only a confirmed cancel closes this form.
        If frmSplash.ShowDialog() = DialogResult.Cancel Then
            If MessageBox.Show("Are you sure you want to close this program?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Me.Close()
                BackgroundWorker1.CancelAsync()
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Private Sub mnuPreferences_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPreferences.Click
        ' When the global setting AdminRequired is "1", non-administrators leave silently with no
        ' message.
        If GlobalDataFile.GetKeyValue("General", "AdminRequired", "0") = "1" Then
            If Not ACTExpo.UserRoles.isAdministrator(Plugin.ACTAPPL) Then
                Exit Sub
            End If
        End If

        ' Holding Alt while choosing Preferences opens the table-creation dialog instead of the
        ' preferences.
        If My.Computer.Keyboard.AltKeyDown Then
            Dim objFrmTables As New frmCreateTables
            objFrmTables.ShowDialog()
            Exit Sub
        End If

        Dim objFrmPref As New frmPreferences
        ' The dialog starts with the current data path. On OK the returned location is stored. The
        ' green status text is only provisional, because the reload that follows overwrites it
        ' according to the server's answer.
        objFrmPref.txtDataFolder.Text = Plugin.DataPath
        If objFrmPref.ShowDialog = Windows.Forms.DialogResult.OK Then
            Plugin.DataPath = objFrmPref.ReturnedLocation
            ToolStripStatusLabel1.Text = "API Key validated by MailChimp server."
            ToolStripStatusLabel1.ForeColor = Color.DarkGreen
            LoadDataFromServer()
        End If
    End Sub

    Private Sub mnuOrderNow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOrderNow.Click
        ThisAddon.ShowOrderPage()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAbout.Click
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub mnuIntegrate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuIntegrate.Click
        Dim objFrmIntegrate As New Fenmelix.ACTExpo.Forms.FormIntegrate(Plugin.ThisAddon, Plugin.AddonCommandInterface, Me.Icon, Plugin.ThisAddon.RegistryKey)
        objFrmIntegrate.ShowDialog()
    End Sub

    Private Sub mnuUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuUpdate.Click
        Dim objUpdate As New Update(Plugin.ThisAddon)
        objUpdate.CheckForUpdate()
    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOnlineHelp.Click
        ThisAddon.OpenOnlineManual()
    End Sub

    Private Sub mnuUpdateLists_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuImportList.Click
        Dim objFrmImportContacts As frmImportContacts = New frmImportContacts
        ' Setting this form's DialogResult closes it when it was shown with ShowDialog. An OK from
        ' the import dialog therefore ends the main window too.
        If objFrmImportContacts.ShowDialog = DialogResult.OK Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' The worker thread writes these counters, and RunWorkerCompleted reads them on the UI thread
    ''' after the worker has finished.
    ''' </summary>
    Dim CampaignCount As Integer
    Dim GroupCount As Integer
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        'this part load the content from MailChimp server
        Try
            ' This runs on the worker thread and touches no controls. Null list entries are
            ' skipped. If the fetch throws, lstMailingLists keeps its earlier value. If an
            ' exception occurs partway through the loop, the counts cover only the lists already
            ' visited.
            lstMailingLists = MailingLists.GetMailingLists(APIKEY, TraceLog)
            For Each objMailingList As MailingList In lstMailingLists
                If Not objMailingList Is Nothing Then
                    Dim lstCampaigns As List(Of MailingCampaign) = objMailingList.Campaigns
                    Dim lstGroups As List(Of MailingGroup) = objMailingList.Groups
                    CampaignCount += lstCampaigns.Count
                    GroupCount += lstGroups.Count
                End If
            Next
        Catch ex As Exception
            ' Only MailChimpException carries an error type. A connection error maps to "No
            ' Connection" and an invalid key maps to "Invalid API".
            If TypeOf (ex) Is MailChimpException Then
                Dim ex2 As MailChimpException = ex
                If ex2.MainError() = MailChimpException.ErrorType.ConnectionError Then Status = "No Connection"
                If ex2.MainError() = MailChimpException.ErrorType.InvalidAPIKEY Then Status = "Invalid API"
            End If
            ' Any other exception, or a MailChimpException of another type, becomes the generic
            ' "Load Error".
            If Status = "" Then Status = "Load Error"
        End Try
    End Sub

    ''' <summary>
    ''' This runs on the UI thread after DoWork returns. The Status strings compared here must match
    ''' the ones DoWork writes exactly, or the Else branch reports success.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        'Final report based on succesful or not load
        If Status = "No Connection" Then
            ToolStripStatusLabel1.Text = "Unable to connect to MailChimp server."
            ToolStripStatusLabel1.ForeColor = Color.Red
        ElseIf Status = "Invalid API" Then
            ToolStripStatusLabel1.Text = "API Key is invalid."
            ToolStripStatusLabel1.ForeColor = Color.Red
            MessageBox.Show("Your API Key was not recognized by MailChimp server. Please make sure your enter a valid API Key under Options>Preferences", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf Status = "Load Error" Then
            ToolStripStatusLabel1.Text = "Unable to load data from MailChimp server."
            ToolStripStatusLabel1.ForeColor = Color.Red
        Else
            ToolStripStatusLabel1.Text = "API Key validated by MailChimp server."
            ToolStripStatusLabel1.ForeColor = Color.DarkGreen
        End If
        ' Setting the splash result to Yes closes the modal splash, so the Cancel branch in
        ' LoadDataFromServer is not taken.
        frmSplash.DialogResult = DialogResult.Yes

        'Show a list of data available to the user from MailChimp server
        Dim s As String = ""
        ' The plural "s" is added only when the count is above 1, so 0 prints "- 0 List". For 3
        ' lists the text is "- 3 Lists". IndexOf("L") is 4 and the length is 9, so the link covers
        ' the 5 characters of "Lists".
        If lstMailingLists.Count > 1 Then s = "s"
        lbLists.Text = String.Format("- {0} List{1}", lstMailingLists.Count, s)
        Dim a As Integer = lbLists.Text.IndexOf("L")
        lbLists.LinkArea = New LinkArea(a, lbLists.Text.Length - a)
        If CampaignCount > 1 Then s = "s" Else s = ""
        lbCampaigns.Text = String.Format("- {0} Campaign{1}", CampaignCount, s)
        ' The search finds the first capital C, which is the word itself because the prefix is
        ' only "- " and digits.
        a = lbCampaigns.Text.IndexOf("C")
        lbCampaigns.LinkArea = New LinkArea(a, lbCampaigns.Text.Length - a)
        If GroupCount > 1 Then s = "s" Else s = ""
        lbGroups.Text = String.Format("- {0} Group{1}", GroupCount, s)
        a = lbGroups.Text.IndexOf("G")
        lbGroups.LinkArea = New LinkArea(a, lbGroups.Text.Length - a)
    End Sub

    Private Sub mnuCampaigns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuImportCampaign.Click
        Dim objFrmImportCamp As frmImportCampaignResults = New frmImportCampaignResults
        objFrmImportCamp.ShowDialog()
    End Sub

    Private Sub lbLists_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lbLists.LinkClicked
        ' Both the lists link and the groups link open the contact-import dialog. The handlers are
        ' called directly, with Nothing as arguments, because they do not use them.
        mnuUpdateLists_Click(Nothing, Nothing)
    End Sub

    Private Sub lbGroups_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lbGroups.LinkClicked
        mnuUpdateLists_Click(Nothing, Nothing)
    End Sub

    Private Sub lbCampaigns_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lbCampaigns.LinkClicked
        ' The campaigns link opens the campaign-results import.
        mnuCampaigns_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuLookup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuLookup.Click
        Dim objFrmLookupContacts As frmLookupContacts = New frmLookupContacts
        If objFrmLookupContacts.ShowDialog = DialogResult.OK Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub mnuExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExport.Click
        Dim objFrmExport As frmExport = New frmExport
        objFrmExport.ShowDialog()
    End Sub

#End Region

    Dim bTableAlreadyCreated As Boolean
    ''' <summary>
    ''' Status is shared between DoWork, which sets it on failure, and RunWorkerCompleted, which
    ''' reads it. LoadDataFromServer clears it before each run.
    ''' </summary>
    Dim Status As String
    Private Sub mnuCreateCustomTable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCreateCustomTable.Click
        ' The current status text and colour are saved so they can be restored after the long
        ' operation.
        Dim tmpString As String = ToolStripStatusLabel1.Text
        Dim tmpBackColor As Color = ToolStripStatusLabel1.ForeColor
        If MessageBox.Show(String.Format("Custom tables for storing MailChimp data will now be created. Please be patient!{0}It may take 2 or 3 minutes. Your ACT! layout will refresh numerous times.{0}Do not kill Act!, when the process is finished, you'll get a confirmation message. Continue?", vbCrLf), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
        If bTableAlreadyCreated = False Then
            Cursor = Cursors.WaitCursor
            ToolStripStatusLabel1.Text = "Creating tables. Please wait... This can't be stopped."
            ToolStripStatusLabel1.ForeColor = Color.Red
            ' Refresh repaints the status strip now, because the synchronous table-creation calls
            ' that follow keep the UI thread busy.
            StatusStrip1.Refresh()
            ' The results, list and campaign tables are created in that order. Each step runs only
            ' if the one before it returned True, and a False return ends the chain without a
            ' message.
            If CustomTables.CreateResultsTable Then
                If CustomTables.CreateListTable Then
                    If CustomTables.CreateCampaignTable Then
                        ToolStripStatusLabel1.Text = tmpString
                        ToolStripStatusLabel1.ForeColor = tmpBackColor
                        ' Success is confirmed by checking again that the tables exist, not by
                        ' trusting the return values alone.
                        bTableAlreadyCreated = CustomTableExists()
                        If bTableAlreadyCreated Then
                            MessageBox.Show("The MailChimp tables have been successfully created. Please restart ACT!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        Else : MessageBox.Show("Unable to create the MailChimp Lists table! The add-on will not be fully functional. Please contact your network administrator.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                End If
            End If
            ' Whatever the outcome, the status bar and cursor are restored. The menu item's
            ' visibility is then taken from a fresh existence check.
            ToolStripStatusLabel1.Text = tmpString
            ToolStripStatusLabel1.ForeColor = tmpBackColor
            Cursor = Cursors.Default
            bTableAlreadyCreated = CustomTableExists()
            mnuCreateCustomTable.Visible = Not bTableAlreadyCreated
        End If
    End Sub

    Private Sub mnuFieldMapping_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFieldMapping.Click
        ' The field-mapping dialog uses the same AdminRequired gate as Preferences.
        If GlobalDataFile.GetKeyValue("General", "AdminRequired", "0") = "1" Then
            If Not ACTExpo.UserRoles.isAdministrator(Plugin.ACTAPPL) Then
                Exit Sub
            End If
        End If

        Dim objFrmMapFields As New frmMapFields
        objFrmMapFields.ShowDialog()
    End Sub

    Private Sub mnuLookupUnsubscribed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLookupUnsubscribed.Click
        Dim objFrmLookupUnsubscribed As New frmLookupUnsubscribed
        objFrmLookupUnsubscribed.ShowDialog()
        Return
    End Sub

    Private Sub mnuCampaignNameIssue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCampaignNameIssue.Click
        Dim objFrmChangeLengthOfCampaignNameField As New frmChangeLengthOfCampaignNameField
        ' The menu item is hidden only after an OK, so a cancelled resize leaves it available.
        If objFrmChangeLengthOfCampaignNameField.ShowDialog = Windows.Forms.DialogResult.OK Then mnuCampaignNameIssue.Visible = False
    End Sub

    Private Sub mnuLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogFile.Click
        Try
            ' Log.txt in the add-on data folder is opened with the application Windows associates
            ' with it. Any failure, such as a missing file, is ignored silently.
            System.Diagnostics.Process.Start(ThisAddon.DataFolder & "\Log.txt")
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub mnuRemoveTrackHistory_Click(sender As Object, e As EventArgs) Handles mnuRemoveTrackHistory.Click
        ' Unlike the AdminRequired gate, this always requires an administrator, and a
        ' non-administrator gets an explicit error message.
        If ACTExpo.UserRoles.isAdministrator(ACTAPPL) Then
            CustomTables.MakeAllFieldNotTracked()
            ' Clearing the shared flag keeps the menu item hidden the next time this form loads.
            AreFieldsHistoryTracking = False
            mnuRemoveTrackHistory.Visible = False
        Else : MessageBox.Show("This command can only be executed by an administrator of the database.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub mnuHistoryTypes_Click(sender As Object, e As EventArgs) Handles mnuHistoryTypes.Click

        'Display a form

        Dim objFrm As New frmHistoryTypes
        ' The history-types dialog is modal, and its result is not used.
        objFrm.ShowDialog()

        Return
    End Sub
End Class
