' Serves as the add-on's main window: it validates the stored API key by fetching the mailing
' lists on a BackgroundWorker, reports the outcome in the status bar, and opens a separate dialog
' for each menu command. LoadDataFromServer starts the worker and then blocks on the splash form.
' DoWork fills the shared mailingListsList and the Status field. RunWorkerCompleted reads both,
' updates the labels and closes the splash. The isAdminAllowed and isExportAllowed flags gate the
' preference, mapping and list-changing commands.
Imports Fenmelix.MailChimpConnectII
Imports Act.Framework.ComponentModel

Imports Microsoft.Win32

Imports Fenmelix.MailChimpPluginII.Mapping


Public Class frmMain

#Region "Fields"

    Private dicFieldMap As Dictionary(Of MailingField, DBFieldDescriptor) = Nothing

    Private bValidApiKey As Boolean

    ''' <summary>
    ''' Created once with the form and reused on every reload. A modal form closed by setting
    ''' DialogResult is hidden rather than disposed, so ShowDialog can show it again.
    ''' </summary>
    Dim frmSplash As New frmSplash
    Dim bTableAlreadyCreated As Boolean

    Dim isAdminAllowed As Boolean
    Dim isExportAllowed As Boolean

    ''' <summary>
    ''' Written on the worker thread in DoWork and read in RunWorkerCompleted. It holds "No
    ''' Connection", "Invalid API" or an empty string, and LoadDataFromServer resets it to empty
    ''' before each run.
    ''' </summary>
    Dim Status As String
    ''' <summary>
    ''' Reset to 0 before each load and copied to lbCampaignCount after a successful list fetch.
    ''' </summary>
    Dim CampaignCount As Integer
    Dim GroupCount As Integer

#End Region

#Region "Form Loading"

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'For the BackgroundWorker
        Control.CheckForIllegalCrossThreadCalls = False

        Text = ThisAddon.Name

        'Removes the Order Now menu item if already registered:
        mnuOrderNow.Visible = (Not (ThisAddon.Registration.IsCurrentUserRegistered))

        ' With no key, no server call is made and the red prompt stays until Preferences triggers
        ' a load.
        If ApiKey = String.Empty Then

            ToolStripStatusLabel1.Text = "Please enter your API key in the Options>Preferences window."
            ToolStripStatusLabel1.ForeColor = System.Drawing.Color.Red
            bValidApiKey = False

        Else

            'Validate the API key:
            LoadDataFromServer()

        End If

        ' Both flags start False, the Boolean default, so every gated menu handler refuses access
        ' unless this call leaves them True. It runs only after LoadDataFromServer has returned,
        ' which is once the splash has closed.
        UserAllowedCheck(isAdminAllowed, isExportAllowed)

    End Sub


    Private Sub LoadDataFromServer()

        Status = ""
        GroupCount = 0
        CampaignCount = 0

        ' CancelAsync throws InvalidOperationException unless this is True, so it must be set
        ' before the Cancel branch below can run.
        BackgroundWorker1.WorkerSupportsCancellation = True
        Me.BackgroundWorker1.RunWorkerAsync()
        Threading.Thread.Sleep(1000)
        ' ShowDialog blocks here until RunWorkerCompleted sets frmSplash.DialogResult to Yes. Only
        ' a Cancel result from the splash takes this branch, which closes the main window and
        ' requests cancellation of the worker.
        If frmSplash.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Me.Close()
            Me.BackgroundWorker1.CancelAsync()
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Close()

    End Sub

#End Region

#Region "Menu Items"

    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click

        ' Preferences, Field Mapping and History Types check isAdminAllowed, while the list- and
        ' campaign-changing commands check isExportAllowed. All of them show the same refusal
        ' text.
        If isAdminAllowed = False Then

            MessageBox.Show("This feature is restricted to admin users. See you database administrator for more details.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        Dim frmPref As New frmPreferences
        ' Pre-fills the dialog's folder box with the current data path, so a cancelled dialog
        ' leaves Plugin.DataPath unchanged.
        Dim LABEL As TextBox = frmPref.txtDataFolder
        LABEL.Text = Plugin.DataPath
        If frmPref.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Plugin.DataPath = frmPref.ReturnedLocation
            ' This label text is replaced by RunWorkerCompleted once the reload below finishes, so
            ' the final status reflects the server's reply.
            ToolStripStatusLabel1.Text = "API Key validated by MailChimp Servers."
            ToolStripStatusLabel1.ForeColor = Color.DarkGreen

            LoadDataFromServer()

        End If

    End Sub

    Private Sub mnuOrderNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrderNow.Click

        ThisAddon.ShowOrderPage()

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        ThisAddon.Registration.ShowAboutWindow()

    End Sub

    Private Sub mnuIntegrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntegrate.Click

        Dim F As New ACTExpo.Forms.FormIntegrate(ThisAddon, AddonCommandInterface, Me.Icon, ThisAddon.RegistryKey)

        F.ShowDialog()


    End Sub


    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click

        Dim F As New ACTExpo.Update(ThisAddon)

        F.CheckForUpdate()


    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click

        ThisAddon.OpenOnlineManual()

    End Sub


    Private Sub mnuUpdateLists_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportList.Click

        Dim frmList As New frmImportSubscriberWizard()

        If frmList.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Setting DialogResult closes this form with OK when it is shown as a modal dialog.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        End If

    End Sub

#End Region

#Region "Background Worker"

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        ' The lists call reports failures through this output argument. Anything it throws is
        ' stored in X below, so the messages shown come only from X.
        Dim X As System.Exception = Nothing

        Try

            ' The result goes to mailingListsList, which is not local to this form, so other forms
            ' can read it after the load.
            mailingListsList = MailingLists.GetMailingLists(ApiKey,
                                                            Act.UI.ActApplication.Instance.ActFramework,
                                                            DBSpecificDataFile,
                                                            TraceLog,
                                                            X)

        Catch ex As Exception

            X = ex
            mailingListsList = Nothing

        End Try

        ' Only these two API error types set Status. Any other API error type, and any non-API
        ' exception, leave Status empty, and RunWorkerCompleted shows the validated message for
        ' that empty value.
        If TypeOf X Is MailChimpConnectII.Errors.MailChimpAPIException Then
            Select Case CType(X, MailChimpConnectII.Errors.MailChimpAPIException).ErrorType
                Case MailChimpConnectII.Errors.MailChimpAPIException.ErrorTypeEnum.UnknownError
                    Status = "No Connection"
                Case MailChimpConnectII.Errors.MailChimpAPIException.ErrorTypeEnum.NotAuthorized
                    Status = "Invalid API"
            End Select
        End If

        ' Exceptions are caught above rather than left to the worker, so the completion handler
        ' gets the error through e.Result, or Nothing on success.
        e.Result = X

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' TryCast yields Nothing when DoWork stored no exception.
        Dim X As System.Exception = TryCast(e.Result, System.Exception)

        ' mailingListsList is not local to this form and is cleared when the call throws. These
        ' label changes run on the UI thread.
        If mailingListsList IsNot Nothing Then

            lbCampaign.Visible = False
            lbCampaignCount.Visible = False

        Else

            If (Not (X Is Nothing)) Then

                ' An API exception adds its error code before the message. For example, code 5
                ' with message M gives "Unable to retrieve your MailChimp Lists.", a line break,
                ' then "5:M".
                Dim X2 As MailChimpConnectII.Errors.MailChimpAPIException = TryCast(X, MailChimpConnectII.Errors.MailChimpAPIException)

                If (Not (X2 Is Nothing)) Then

                    MessageBox.Show(String.Format("Unable to retrieve your MailChimp Lists.{2}{0}:{1}", X2.MailChimpAPIError.Code, X2.Message, vbCrLf), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

                Else

                    MessageBox.Show(String.Format("Unable to retrieve your MailChimp Lists.{1}{0}", X.Message, vbCrLf), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

                End If

            End If

        End If

        ' A NotAuthorized error whose list result was Nothing produces two boxes here: the list
        ' error above, then this exclamation box.
        If Status = "No Connection" Then

            ToolStripStatusLabel1.Text = "Unable to connect to MailChimp Servers."
            ToolStripStatusLabel1.ForeColor = Color.Red

        ElseIf Status = "Invalid API" Then

            ToolStripStatusLabel1.Text = "API Key is invalid."
            ToolStripStatusLabel1.ForeColor = Color.Red

            MessageBox.Show("Your API Key was not recognized by MailChimp Servers. Please make sure your enter a valid API Key under Options>Preferences", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else

            ToolStripStatusLabel1.Text = "API Key validated by MailChimp Servers."
            ToolStripStatusLabel1.ForeColor = Color.DarkGreen

        End If

        ' Setting DialogResult on the modal splash closes it and returns Yes to
        ' LoadDataFromServer. It comes after the message boxes, so the splash stays up until they
        ' are dismissed.
        frmSplash.DialogResult = DialogResult.Yes

        If mailingListsList IsNot Nothing Then

            ' The Integer count is converted implicitly to the label's String text.
            lbListCount.Text = mailingListsList.Count
            lbCampaignCount.Text = CampaignCount

        End If

    End Sub

    Private Sub mnuCampaigns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportCampaign.Click

        Dim frmCamp As New frmImportCampaignResults()
        frmCamp.ShowDialog()

    End Sub

    Private Sub lbLists_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        ' The target handler ignores its arguments, so passing Nothing is enough.
        mnuUpdateLists_Click(Nothing, Nothing)

    End Sub

#End Region

    Private Sub lbGroups_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        mnuUpdateLists_Click(Nothing, Nothing)

    End Sub

    Private Sub lbCampaigns_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        mnuCampaigns_Click(Nothing, Nothing)

    End Sub

    Private Sub mnuLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLookup.Click

        Dim F As New frmLookupSubscribers

        If F.ShowDialog = Windows.Forms.DialogResult.OK Then

            Me.DialogResult = Windows.Forms.DialogResult.OK

        End If


    End Sub

    Private Sub mnuExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExport.Click

        If isExportAllowed = False Then

            MessageBox.Show("This feature is restricted to admin users. See you database administrator for more details.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        Dim F As New frmExportWizard()
        F.ShowDialog()

    End Sub

    Private Sub mnuFieldMapping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFieldMapping.Click

        If isAdminAllowed = False Then


            MessageBox.Show("This feature is restricted to admin users. See you database administrator for more details.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        Dim F As New frmMapFields()

        F.ShowDialog()

    End Sub

    Private Sub mnuLookupUnsubscribed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLookupUnsubscribed.Click

        Dim F As New frmLookupUnsubscribed

        If F.ShowDialog = Windows.Forms.DialogResult.OK Then

            Me.DialogResult = Windows.Forms.DialogResult.OK

        End If

    End Sub

    Private Sub mnuLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogFile.Click

        Try
            ' Process.Start on a file path opens it with the shell's associated program. Any
            ' failure, such as a missing file or no association, is swallowed, so the menu item
            ' then does nothing.
            System.Diagnostics.Process.Start(TraceLog.FileName)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub mnuHistoryTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHistoryTypes.Click

        If isAdminAllowed = False Then


            MessageBox.Show("This feature is restricted to admin users. See you database administrator for more details.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        Dim F As New frmHistoryTypes

        F.ShowDialog()

    End Sub

    Private Sub mnuManageCampaigns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuManageCampaigns.Click

        If isExportAllowed = False Then

            MessageBox.Show("This feature is restricted to admin users. See you database administrator for more details.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        Dim F As New frmCampaigns

        F.ShowDialog()

    End Sub

    Private Sub mnuManageSegments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuManageSegments.Click

        If isExportAllowed = False Then

            MessageBox.Show("This feature is restricted to admin users. See you database administrator for more details.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        Dim S As New frmSegments

        S.ShowDialog()

    End Sub

    Private Sub mnuNewCampaign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewCampaign.Click

        If isExportAllowed = False Then

            MessageBox.Show("This feature is restricted to admin users. See you database administrator for more details.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        Dim F As New frmNewCampaignWizard

        F.ShowDialog()

    End Sub

    Private Sub mnuUnsubscribeMembers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnsubscribeMembers.Click

        If isExportAllowed = False Then

            MessageBox.Show("This feature is restricted to admin users. See you database administrator for more details.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        ' One form covers both operations, and the enum value passed in picks unsubscribe here and
        ' delete in the next handler.
        Dim F As New frmDeleteUnsubscribe(frmDeleteUnsubscribe.OperationEnum.Unsubscribe)

        F.ShowDialog()

    End Sub

    Private Sub mnuDeleteMembers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteMembers.Click

        If isExportAllowed = False Then

            MessageBox.Show("This feature is restricted to admin users. See you database administrator for more details.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        Dim F As New frmDeleteUnsubscribe(frmDeleteUnsubscribe.OperationEnum.Delete)

        F.ShowDialog()

    End Sub

    Private Sub mnuCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompare.Click

        If isExportAllowed = False Then

            MessageBox.Show("This feature is restricted to admin users. See you database administrator for more details.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If

        Dim F As New frmCompare()

        If F.ShowDialog = Windows.Forms.DialogResult.OK Then

            Me.DialogResult = Windows.Forms.DialogResult.OK

        End If

    End Sub

    ''' <summary>
    ''' One handler serves both the count label and its caption label, so clicking either opens the
    ''' import wizard.
    ''' </summary>
    Private Sub lbListCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbListCount.Click, lbList.Click

        Call mnuUpdateLists_Click(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Both campaign labels open the campaign results import, the same as the menu item.
    ''' </summary>
    Private Sub lbCampaignCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbCampaignCount.Click, lbCampaign.Click

        Call mnuCampaigns_Click(Nothing, Nothing)

    End Sub

    Private Sub mnuUpdateUnsubscribedCleaned_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdateUnsubscribedCleaned.Click

        Dim F As New frmUpdateUnsubscribedCleaned

        F.ShowDialog()


    End Sub
End Class
