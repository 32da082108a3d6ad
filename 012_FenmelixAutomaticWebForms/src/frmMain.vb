' Main window of the add-in, which lists the customer's web forms and form series from the remote
' service and lets the user manage them. LoadFormsFromServer clears the list and starts
' bgwGetForms. That worker fetches the user, the forms and the series, then fills cboForms on the
' window's thread. Changing the selection sets currentForm or currentFormSeries, enables the
' matching menus and, for a form, starts bgwGetUnsyncedResults to show the last import session.
' Name lists, fetched lists and a per-form upload-count cache are shared with the menu handlers
' and child dialogs, and ToggleToolStripLabel drives the busy or subscription text in the status
' strip.
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports System.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Forms
Imports System.Windows.Forms.Application
Imports System.ServiceModel

Public Class frmMain

    ''' <summary>
    ''' The selection handler sets one of currentForm and currentFormSeries and sets the other to
    ''' Nothing. Menu handlers test them to learn which kind of item is selected; both are Nothing
    ''' before the first selection.
    ''' </summary>
    Dim currentForm As AutoForms.AutoForm
    Dim currentFormSeries As AutoForms.FormSeries
    ''' <summary>
    ''' Written by bgwGetUnsyncedResults and read in its completion handler. LoadFormsFromServer
    ''' resets it so a stale session is never shown after a reload.
    ''' </summary>
    Private currentLastSession As ImportSession
    ''' <summary>
    ''' Rebuilt on every successful reload and handed to the add/edit dialog. Every reload clears
    ''' them first, so names never accumulate across reloads.
    ''' </summary>
    Dim existingFormNames As New List(Of String)
    Dim existingFormSeriesNames As New List(Of String)
    ''' <summary>
    ''' Name the next list fill tries to select, matched against each item's DisplayName.
    ''' </summary>
    Dim ItemToSelectName As String
    ''' <summary>
    ''' Results of the last successful fetch, or Nothing until one succeeds. The duplicate-name
    ''' checks and the series and upload dialogs read them.
    ''' </summary>
    Dim existingForms As List(Of AutoForms.AutoForm) = Nothing
    Dim existingFormSeries As List(Of AutoForms.FormSeries) = Nothing
    ''' <summary>
    ''' Cache of uploaded-record counts keyed by form ID. An upload of that form removes its entry,
    ''' and the upload lookup window clears the whole cache, so the next edit asks the server again.
    ''' </summary>
    Dim dicFormID_UploadCount As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Set by bgwGetForms and read by its completion handler and by FormClosing, which skips saving
    ''' the last form while it is True.
    ''' </summary>
    Dim notConnected As Boolean
    ''' <summary>
    ''' Filled by bgwGetUnsyncedResults for the currently selected form.
    ''' </summary>
    Dim lstFormResultsNotAlreadyImported As List(Of AutoForms.FormResult)
    ''' <summary>
    ''' Form whose import settings the polling timer opens once it appears in the list.
    ''' </summary>
    Dim frmToOpen As AutoForms.AutoForm

    ''' <summary>
    ''' Runs at startup and again from the subscription menu. A customer user plus both the customer
    ''' ID and API key settings are needed before anything is loaded.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Avoid an invalid operation exception...
        CheckForIllegalCrossThreadCalls = False

        'Do we know the customer user? Do we have the API key?
        If (Plugin.CustomerUser Is Nothing OrElse _
            ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMERID) = String.Empty) OrElse _
            ThisAddon.ApplicationSettings.GetSetting(AppSettings.APIKEY) = String.Empty Then

            ' Shown when any of the three are missing, so the user can enter them. If no customer
            ' user exists afterwards, the window closes.
            Dim frmSubscription As New frmSubscriptionInfo()
            frmSubscription.ShowDialog()

            If Plugin.CustomerUser Is Nothing Then
                Me.Close()
            End If

        End If

        If Plugin.CustomerUser IsNot Nothing Then
            ' Reopens on the form saved as LASTFORM when the window last closed.
            LoadFormsFromServer(ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTFORM))
            Me.lbLastImportDate.Text = ""

            ' Service type "T" shows the Subscribe item, and any other type shows Extend, so
            ' exactly one of the two is visible.
            mnuSubscribe.Visible = Plugin.CustomerUser.ServiceType = "T"
            mnuExtend.Visible = Plugin.CustomerUser.ServiceType <> "T"

        Else
            Me.Close()
        End If

    End Sub

#Region "Load form at startup"
    ''' <summary>
    ''' Starts an asynchronous reload, and only when both the customer ID and the API key settings
    ''' are non-empty; otherwise nothing on screen changes. FormToSelect is matched against
    ''' DisplayName once the list is filled, and when nothing matches the first item is selected.
    ''' </summary>
    Private Sub LoadFormsFromServer(ByVal FormToSelect As String)

        'Do we have the API key?
        If ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMERID) <> String.Empty AndAlso _
            ThisAddon.ApplicationSettings.GetSetting(AppSettings.APIKEY) <> String.Empty Then
            'get forms in this database and server
            ItemToSelectName = FormToSelect
            ' The busy text and wait cursor stay until bgwGetForms completes and calls
            ' ToggleToolStripLabel(False), or shows the red not-connected text.
            ToggleToolStripLabel(True)
            ' Lists and labels are cleared first, on the window's thread (Mono laid the link out on
            ' both threads when the worker cleared it), so a failed connection leaves them empty.
            Me.cboForms.Items.Clear()
            Me.existingFormNames.Clear()
            Me.existingFormSeriesNames.Clear()
            Me.lnkURL.Text = ""
            Me.lbLastImportDate.Text = ""
            ' Cleared so the last-import label cannot show a session belonging to the previously
            ' selected form.
            currentLastSession = Nothing
            ' BackgroundWorker throws if it is already running, so callers must not start a second
            ' reload before the previous one has finished.
            Me.bgwGetForms.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Saves the selected item's Name for the next start, but only after a successful connection,
    ''' so a failed load never overwrites the stored choice.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not notConnected AndAlso cboForms.SelectedItem IsNot Nothing Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTFORM, cboForms.SelectedItem.Name)
        End If

    End Sub
#End Region

#Region "Forms/series Selected"
    ''' <summary>
    ''' The reload is started before EditSettings, because the new form only reaches cboForms once
    ''' bgwGetForms has filled it. EditSettings therefore polls for it with a timer instead of
    ''' opening the settings at once.
    ''' </summary>
    Private Sub mnuNewForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewForm.Click
        Dim frmNewForm As New frmAddEditFormBasicDetails(Me.existingFormNames, Me.existingForms)
        If frmNewForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If frmNewForm.returnedForm IsNot Nothing Then
                LoadFormsFromServer(frmNewForm.returnedForm.Name)
            End If
            If frmNewForm.returnedDoYouWantToOpenImportSettings Then
                EditSettings(frmNewForm.returnedForm)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps currentForm, currentFormSeries and the two menu groups in step with the selection.
    ''' Form items enable the form and upload menus, and series items enable only the series menus.
    ''' </summary>
    Private Sub cboForms_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboForms.SelectedIndexChanged
        'when the selected index is Changed in the form combo box
        If cboForms.SelectedItem IsNot Nothing Then
            If TypeOf cboForms.SelectedItem Is AutoForms.AutoForm Then

                currentFormSeries = Nothing

                currentForm = DirectCast(cboForms.SelectedItem, AutoForms.AutoForm)
                lnkURL.Text = currentForm.Name

                mnuEditForm.Enabled = True
                mnuRenameForm.Enabled = True
                mnuDuplicateForm.Enabled = True
                mnuDeleteForm.Enabled = True
                mnuResetImportData.Enabled = True
                mnuEditImportSettings.Enabled = True
                mnuCopyFormURL.Enabled = True

                mnuEditFormSeries.Enabled = False
                mnuRenameFormSeries.Enabled = False
                mnuDuplicateFormSeries.Enabled = False
                mnuDeleteFormSeries.Enabled = False
                mnuCopyFormSeriesURL.Enabled = False

                mnuUploadLookup.Enabled = True
                mnuUploadRecords.Enabled = True

                'Update the URL at the bottom of the screen...
                Try

                    ' The Try guards RunWorkerAsync, which throws when the previous lookup is
                    ' still running, for example when the selection changes quickly. In that case
                    ' the last-import label is simply not refreshed.
                    ToggleToolStripLabel(True)
                    bgwGetUnsyncedResults.RunWorkerAsync()

                Catch ex As Exception

                End Try

            ElseIf TypeOf cboForms.SelectedItem Is AutoForms.FormSeries Then

                ' Clearing currentForm makes UpdateToolStripURL empty the status label, since it
                ' only builds a URL for a form.
                currentForm = Nothing

                currentFormSeries = DirectCast(cboForms.SelectedItem, AutoForms.FormSeries)
                lnkURL.Text = currentFormSeries.Name

                mnuEditForm.Enabled = False
                mnuRenameForm.Enabled = False
                mnuDuplicateForm.Enabled = False
                mnuDeleteForm.Enabled = False
                mnuResetImportData.Enabled = False
                mnuEditImportSettings.Enabled = False
                mnuCopyFormURL.Enabled = False

                mnuEditFormSeries.Enabled = True
                mnuRenameFormSeries.Enabled = True
                mnuDuplicateFormSeries.Enabled = True
                mnuDeleteFormSeries.Enabled = True
                mnuCopyFormSeriesURL.Enabled = True

                mnuUploadLookup.Enabled = False
                mnuUploadRecords.Enabled = False

                'Clear the date and the URL
                lbLastImportDate.Text = "Not Available for Series"

                'Update the URL at the bottom of the screen...
                UpdateToolStripURL()

            End If
        End If

    End Sub

#End Region

#Region "Forms/series deleted"
    'delete
    Private Sub mnuDeleteForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteForm.Click
        ' Deletion is refused while another private form borrows this form's credentials (see
        ' IsFormPrivateAndItsCredentialsAreUsedByOthers).
        If currentForm IsNot Nothing Then
            If IsFormPrivateAndItsCredentialsAreUsedByOthers(currentForm) Then
                MessageBox.Show("The credentials of this form are used by other forms so it can't be deleted.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Button2 makes No the default answer, so pressing Enter does not delete the form.
            Dim result As System.Windows.Forms.DialogResult = MessageBox.Show(String.Format("Are you sure you want to delete the form called '{0}'?", currentForm.Name), ThisAddon.Name, _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If result = System.Windows.Forms.DialogResult.Yes Then
                If ServiceClient.DeleteForm(currentForm) Then
                    MessageBox.Show("The form has been successfully deleted.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Reloads aiming at the stored last form. If that name no longer matches any
                    ' item, the first item is selected instead.
                    LoadFormsFromServer(ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTFORM))
                Else
                    MessageBox.Show("Unable to delete the form!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If
    End Sub

    Private Sub mnuCopyFormURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyFormURL.Click
        If currentForm IsNot Nothing Then
            ' Forms use the ID query parameter, while series use SID (see
            ' mnuCopyFormSeriesURL_Click).
            Clipboard.SetText(String.Format("{0}/form.aspx?ID={1}", ServerAddress(CurrentServer), currentForm.ID))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Runs on a worker thread. Network calls happen here, and the list is filled through Invoke so
    ''' the controls are touched on the window's thread. When ServiceClient is Nothing it exits
    ''' without changing notConnected, so the completion handler acts on the earlier value.
    ''' </summary>
    Private Sub bgwGetForms_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwGetForms.DoWork
        'connect to the server
        If ServiceClient Is Nothing Then
            Exit Sub
        Else

            Try
                ' Only an EndpointNotFoundException stops the load here. Other exceptions are
                ' swallowed, and the load continues with whatever Plugin.CustomerUser already
                ' held.
                Plugin.CustomerUser = ServiceClient.GetUser(ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMERID), ThisAddon.ApplicationSettings.GetSetting(AppSettings.APIKEY))
            Catch ex As Exception
                If TypeOf ex Is EndpointNotFoundException Then
                    MessageBox.Show(String.Format("Unable to connect to server.{0}Detailed message: {1}", vbCrLf, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    notConnected = True
                    Exit Sub
                End If
            End Try

            Try
                ' Both lists are fetched for the current core database, so switching databases in
                ' mnuSync_Click changes which forms appear.
                existingForms = ServiceClient.GetForms(Plugin.CustomerUser.APIKey, CoreDatabaseName)
                existingFormSeries = ServiceClient.GetFormSeriess(Plugin.CustomerUser.APIKey, CoreDatabaseName)
            Catch ex As Exception
                ' Any failure of either fetch marks the window as not connected. An unreachable
                ' endpoint gets its own message, and every other error shows its text.
                notConnected = True

                If TypeOf ex Is EndpointNotFoundException Then
                    MessageBox.Show("Unable to connect to the server!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                MessageBox.Show(String.Format("Error: {0}", ex.Message))
                Exit Sub
            End Try

            notConnected = False

            ' The list is filled and selected on the window's thread, where the selection sets the link.
            Invoke(New MethodInvoker(Sub()
            If existingForms IsNot Nothing Then
                ' The "no form" panel appears only when the server returned an empty form list,
                ' regardless of how many series exist.
                pnNoForm.Visible = (existingForms.Count = 0)
                ' Forms are added before series, so with no name to select, index 0 is the first
                ' form when any form exists.
                Me.cboForms.Items.AddRange(existingForms.ToArray)
                For Each form As AutoForm In existingForms
                    existingFormNames.Add(form.Name)
                Next
            End If

            If existingFormSeries IsNot Nothing Then
                Me.cboForms.Items.AddRange(existingFormSeries.ToArray)
                For Each item As FormSeries In existingFormSeries
                    existingFormSeriesNames.Add(item.Name)
                Next
            End If

            ' DisplayMember must name a property that both AutoForm and FormSeries expose, since
            ' the combo holds both types.
            Me.cboForms.DisplayMember = "DisplayName"

            'What form should we select?
            If cboForms.Items.Count > 0 Then

                If ItemToSelectName <> String.Empty Then
                    ' Items are compared late-bound on DisplayName and the first match wins. With
                    ' two items sharing a display name, the earlier one, a form before a series,
                    ' is selected.
                    For Each form As Object In cboForms.Items
                        If form.DisplayName = ItemToSelectName Then
                            Me.cboForms.SelectedItem = form
                            Exit For
                        End If
                    Next
                End If

                'In all cases: 
                If cboForms.SelectedIndex = -1 Then
                    ' Selecting index 0 raises SelectedIndexChanged, which starts the last-import
                    ' lookup for that item.
                    Me.cboForms.SelectedIndex = 0
                End If

            End If
                                     End Sub))

        End If
    End Sub

    ''' <summary>
    ''' Runs on the window's thread after bgwGetForms. It either shows the red not-connected text or
    ''' hands over to ToggleToolStripLabel(False) for the subscription or URL text.
    ''' </summary>
    Private Sub bgwGetForms_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwGetForms.RunWorkerCompleted
        'Clear the status
        If notConnected Then
            Me.ToolStripStatusLabel1.ForeColor = Color.Red
            Me.ToolStripStatusLabel1.Text = "Not connected to the server."
            Me.ToolStripStatusLabel1.Visible = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            ToggleToolStripLabel(False)
        End If
    End Sub

    ''' <summary>
    ''' With Show True it shows the busy text and wait cursor. With False it restores the cursor and
    ''' shows, in order of priority, a renewal warning, an expiry notice or the selected form's URL.
    ''' </summary>
    Private Sub ToggleToolStripLabel(ByVal Show As Boolean)
        If Show Then
            Me.ToolStripStatusLabel1.ForeColor = Color.DarkRed
            Me.ToolStripStatusLabel1.Text = "Contacting Server... Please wait..."
            Me.ToolStripStatusLabel1.Visible = True
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Exit Sub
        End If

        'Hide
        Me.Cursor = System.Windows.Forms.Cursors.Default

        If CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew Then

            ' DateDiff counts calendar days between the two midnight dates. With DateEnd three
            ' days after today's UTC date, NbDays is 3 and the text reads "Subscription expires in
            ' 3 days."
            Dim NbDays As Integer = DateDiff(DateInterval.Day, Date.UtcNow.Date, Plugin.CustomerUser.DateEnd.Date)
            If NbDays = 0 Then
                ToolStripStatusLabel1.ForeColor = Color.DarkRed
                ToolStripStatusLabel1.Text = "Subscription expires today."
            ElseIf NbDays = 1 Then
                ToolStripStatusLabel1.ForeColor = Color.DarkRed
                ToolStripStatusLabel1.Text = "Subscription expires tomorrow."
            Else
                ToolStripStatusLabel1.ForeColor = Color.DarkRed
                ' Values 0 and 1 are handled above, so here NbDays of 2 or more always takes the
                ' plural "s". For example, 5 gives "Subscription expires in 5 days."
                ToolStripStatusLabel1.Text = String.Format("Subscription expires in {0} day{1}.", NbDays, IIf(NbDays > 1, "s", ""))
            End If

        ElseIf CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.NotRegisteredAnymore Then

            ' The end date is in the past here, so NbDays is negative. Negating it gives a
            ' positive count: an end date two days ago yields NbDays = -2 and the text "Your
            ' subscription expired 2 days ago!"
            Dim NbDays As Integer = DateDiff(DateInterval.Day, Date.UtcNow.Date, Plugin.CustomerUser.DateEnd.Date)
            If NbDays = -1 Then
                ToolStripStatusLabel1.ForeColor = Color.DarkRed
                ToolStripStatusLabel1.Text = "Your subscription expired yesterday!"
            Else
                ToolStripStatusLabel1.ForeColor = Color.DarkRed
                ToolStripStatusLabel1.Text = String.Format("Your subscription expired {0} day{1} ago!", -NbDays, IIf(-NbDays > 1, "s", ""))
            End If
        Else
            'Update the URL at the bottom of the screen...
            UpdateToolStripURL()

        End If

    End Sub

    ''' <summary>
    ''' Shows the selected form's public URL in black. When currentForm is Nothing, which is the
    ''' case whenever a series is selected, the label is emptied.
    ''' </summary>
    Private Sub UpdateToolStripURL()

        If currentForm IsNot Nothing Then
            ToolStripStatusLabel1.ForeColor = Color.Black
            If currentForm IsNot Nothing Then
                ToolStripStatusLabel1.Text = String.Format("{0}/form.aspx?ID={1}", ServerAddress(CurrentServer), currentForm.ID)
            ElseIf currentFormSeries IsNot Nothing Then
                ToolStripStatusLabel1.Text = String.Format("{0}/form.aspx?SID={1}", ServerAddress(CurrentServer), currentFormSeries.ID)
            End If
        Else
            ToolStripStatusLabel1.Text = ""
        End If

    End Sub

#Region "Display Latest Session Time"

    ''' <summary>
    ''' Runs on a worker thread for the selected form and fetches both the form's not-yet-imported
    ''' results and its last import session. It relies on currentForm not changing while it runs,
    ''' which the busy check in the selection handler enforces.
    ''' </summary>
    Private Sub bgwGetUnsyncedResults_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwGetUnsyncedResults.DoWork
        If ServiceClient Is Nothing Then Exit Sub
        If currentForm IsNot Nothing Then
            lstFormResultsNotAlreadyImported = ServiceClient.GetFormResultsNotAlreadyImported(currentForm.ID, Plugin.CustomerUser.APIKey)
            currentLastSession = ServiceClient.GetLastImportSession(currentForm.ID)
        End If

    End Sub

    Private Sub bgwGetUnsyncedResults_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwGetUnsyncedResults.RunWorkerCompleted
        ' The status strip is reset before the label is written, so after a form is selected the
        ' strip shows its URL or the subscription text.
        ToggleToolStripLabel(False)
        If currentLastSession IsNot Nothing Then
            Dim User As Act.Framework.Users.User = Nothing
            Dim UserName As String = "Unknown user"
            ' UserID is expected to hold a GUID string. If parsing it or looking up the user
            ' fails, the label still shows the date and time, followed by "Unknown user".
            If currentLastSession.UserID <> String.Empty Then
                Try
                    User = ACTAPPL.ActFramework.Users.GetUser(New Guid(currentLastSession.UserID))
                    UserName = String.Format("by {0}", User.Contact.FullName)
                Catch ex As Exception

                End Try
                ' The session date is converted to local time first. The result reads "<short
                ' date> at <short time> by <full name>".
                lbLastImportDate.Text = String.Format("{0} at {1} {2}", currentLastSession.Date.ToLocalTime.ToShortDateString, currentLastSession.Date.ToLocalTime.ToShortTimeString, UserName)
            Else
                lbLastImportDate.Text = "No import session found."
            End If
        Else
            lbLastImportDate.Text = "No import session found."
        End If

    End Sub

#End Region

#Region "Import Settings"
    ''' <summary>
    ''' Opens the import settings window for this main window without naming a form.
    ''' </summary>
    Private Sub EditSettings()
        Dim EditSettingsForm As New frmImportSettings(Me)
        EditSettingsForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Precondition for the second overload: Form must be the form just created and still being
    ''' loaded into cboForms. A Nothing form opens nothing.
    ''' </summary>
    Private Sub EditSettings(ByVal Form As AutoForms.AutoForm)
        If Form Is Nothing Then Exit Sub
        frmToOpen = Form
        ' Polling every 500 ms waits for the asynchronous reload to add the new form to cboForms.
        ' Only then is the settings window opened for it.
        Dim tmr As New System.Windows.Forms.Timer
        tmr.Enabled = True
        tmr.Interval = 500
        AddHandler tmr.Tick, AddressOf tmr_tick
    End Sub

    Private Sub tmr_tick(ByVal Sender As Object, ByVal args As System.EventArgs)
        'Look for the item
        Dim Found As Boolean = False
        For Each item As Object In Me.cboForms.Items
            ' Items are matched late-bound on Name. Series items share the list, so a series with
            ' the same name also counts as found.
            If item.Name = frmToOpen.Name Then
                Found = True
                Exit For
            End If
        Next
        If Found Then
            ' The timer is stopped and unhooked before ShowDialog. Otherwise it would keep ticking
            ' behind the modal window and open the settings again.
            CType(Sender, System.Windows.Forms.Timer).Enabled = False
            RemoveHandler CType(Sender, System.Windows.Forms.Timer).Tick, AddressOf tmr_tick
            Dim EditSettingsForm As New frmImportSettings(Me, frmToOpen.Name)
            EditSettingsForm.ShowDialog()
        End If
    End Sub

    Private Sub lnkURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkURL.LinkClicked

        'Show the page in the browser.
        Try

            ' Uses the same ID and SID URL formats as the copy-URL menus. Any failure to start the
            ' browser is ignored.
            If currentForm IsNot Nothing Then
                Process.Start(String.Format("{0}/form.aspx?ID={1}", ServerAddress(CurrentServer), currentForm.ID))
            ElseIf currentFormSeries IsNot Nothing Then
                Process.Start(String.Format("{0}/form.aspx?SID={1}", ServerAddress(CurrentServer), currentFormSeries.ID))
            End If

        Catch ex As Exception
            'Do nothing
        End Try

    End Sub

    Private Sub mnuEditImportSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditImportSettings.Click
        ' Administrators always get access. Anyone else gets it only when the
        ' DISABLE_ADMINBLOCK_IMPORTSETTINGS setting is set.
        If UserRoles.isAdministrator(ACTAPPL) OrElse ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISABLE_ADMINBLOCK_IMPORTSETTINGS) Then
            'Allow
            EditSettings()
        Else
            MessageBox.Show("You need to be an administrator to have access to the Import Settings window.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
#End Region

    Private Sub mnuResetImportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetImportData.Click
        ' Same administrator rule as the import settings, controlled by its own
        ' DISABLE_ADMINBLOCK_RESETIMPORTS setting. The window opens only when a form, not a
        ' series, is selected.
        If UserRoles.isAdministrator(ACTAPPL) OrElse ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISABLE_ADMINBLOCK_RESETIMPORTS) Then
            'Allow
            If currentForm IsNot Nothing Then
                Dim ResetData As New frmResetImportData(Me)
                ResetData.ShowDialog()
                ' CheckServer runs after the reset window closes.
                CheckServer()
            End If
        Else
            MessageBox.Show("You need to be an administrator to have access to the Reset Import Data window.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub


    ''' <summary>
    ''' Shows the subscription details, then reruns the startup logic so that changed credentials
    ''' are applied. That may also close the window when no customer user remains.
    ''' </summary>
    Private Sub mnuSubscriptionInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSubscriptionInfo.Click
        Dim frmSubscriptionInfo As New frmSubscriptionInfo
        frmSubscriptionInfo.ShowDialog()
        'Call the Load function again to reconnect...
        Form1_Load(Nothing, Nothing)
    End Sub

    Private Sub mnuSubscribe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSubscribe.Click
        Dim fr As New frmBuySubscription
        If fr.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim NewDateEnd As Date
            Dim ErrorMsg As String = Nothing
            ' On success NewDateEnd comes back filled; on failure ErrorMsg holds the server's
            ' text, which is shown as it is.
            If ServiceClient.RegisterTransactionCode(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, fr.ReturnedTransactionCode, fr.ReturnedPhoneNumber, NewDateEnd, ErrorMsg) Then
                MessageBox.Show(String.Format("Your subscription is active until {0}! Please restart ACT!", Format(NewDateEnd, "Long Date")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Hidden after a successful purchase so that a second purchase cannot be made from
                ' the same session.
                mnuSubscribe.Visible = False
            Else
                MessageBox.Show(ErrorMsg, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    Private Sub mnuExtend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExtend.Click
        Dim fr As New frmExtendSubscription
        If fr.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim NewDateEnd As Date
            Dim ErrorMsg As String = Nothing
            ' Uses the same registration call as the subscribe menu, but leaves the menu items
            ' unchanged.
            If ServiceClient.RegisterTransactionCode(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, fr.ReturnedTransactionCode, fr.ReturnedPhoneNumber, NewDateEnd, ErrorMsg) Then
                MessageBox.Show(String.Format("Your subscription is now active until {0}!", Format(NewDateEnd, "Long Date")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(ErrorMsg, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    Private Sub mnuOnlineHelp_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click

        Process.Start("http://www.formserver.example/support.htm")

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        Dim AboutBox As New FormAboutFree(ThisAddon)
        AboutBox.ShowDialog()

    End Sub

    Private Sub mnuMemoryManagement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMemoryManagement.Click
        Dim frmMM As New frmMemoryManagementOptions
        If frmMM.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' The service client is rebuilt once the options are accepted, so later calls use the
            ' new settings.
            ServiceClient = GetAutoFormsServiceClient()
        End If
    End Sub

    ''' <summary>
    ''' Runs when the Options menu pops up. The memory management item is shown only while Ctrl is
    ''' held down at that moment.
    ''' </summary>
    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Popup
        'Make this option visible only when the user presses CTRL at the same moment
        mnuMemoryManagement.Visible = My.Computer.Keyboard.CtrlKeyDown
    End Sub

#Region "Series"

    Private Sub mnuNewFormSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewFormSeries.Click

        ' A series needs at least two forms. With no forms fetched yet, or only one, the dialog is
        ' not opened.
        If existingForms Is Nothing OrElse existingForms.Count < 2 Then
            MessageBox.Show("You need to create at least 2 forms before being able to create a form series!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim frm As New frmAddFormSeries(Nothing, existingForms, Me)
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                If frm.returnedFormSeries IsNot Nothing Then
                    ' Reloads with the new series selected, or with no name, which lets the first
                    ' item be selected.
                    LoadFormsFromServer(frm.returnedFormSeries.Name)
                Else
                    LoadFormsFromServer(Nothing)
                End If
            End If
        End If

    End Sub

    Private Sub mnuEditFormSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFormSeries.Click

        If currentFormSeries Is Nothing Then Exit Sub
        Dim frm As New frmAddFormSeries(currentFormSeries, existingForms, Me)
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If frm.returnedFormSeries IsNot Nothing Then
                ' This handler passes DisplayName, while the create handler passes Name. Both are
                ' compared against DisplayName during the reload.
                LoadFormsFromServer(frm.returnedFormSeries.DisplayName)
            Else
                LoadFormsFromServer(Nothing)
            End If
        Else
            Try
                ' When the dialog is cancelled, currentFormSeries is re-read from the combo
                ' selection. Any conversion failure is ignored.
                currentFormSeries = Me.cboForms.SelectedItem
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub mnuDeleteFormSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteFormSeries.Click

        If currentFormSeries IsNot Nothing Then
            Dim result As System.Windows.Forms.DialogResult = MessageBox.Show(String.Format("Are you sure you want to delete the series called ""{0}""?", currentFormSeries.Name), ThisAddon.Name, _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            ' No is the default button, and any answer other than Yes leaves the series untouched.
            If result <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
            If ServiceClient.DeleteFormSeries(currentFormSeries) Then
                MessageBox.Show("The form series has been successfully deleted.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                LoadFormsFromServer(ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTFORM))
            Else
                MessageBox.Show("Unable to delete the form series!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub

    Private Sub mnuCopyFormSeriesURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyFormSeriesURL.Click

        If currentFormSeries IsNot Nothing Then
            Clipboard.SetText(String.Format("{0}/form.aspx?SID={1}", ServerAddress(CurrentServer), currentFormSeries.ID))
        End If

    End Sub

#End Region

#Region "rename dupplicate"

    Private Sub mnuDuplicateForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDuplicateForm.Click

        ' In frmNewName, the second argument is True for forms and False for series. The third is
        ' True only when renaming, which is when the current name is passed as the last argument.
        Dim frm As New frmNewName(Me, True, False, Nothing)
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Duplicates the combo's selected item. The menu is enabled only while a form is
            ' selected, so the cast matches that state.
            Dim NewForm As AutoForms.AutoForm = ServiceClient.DuplicateForm(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, DirectCast(Me.cboForms.SelectedItem, AutoForms.AutoForm), frm.txtName.Text)
            If NewForm IsNot Nothing Then
                MessageBox.Show("The form has been successfully duplicated.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Reloading by the returned name selects the new copy.
                LoadFormsFromServer(NewForm.Name)
            Else
                MessageBox.Show("Unable to duplicate the selected form!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If


    End Sub

    Private Sub mnuDuplicateFormSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDuplicateFormSeries.Click

        Dim frm As New frmNewName(Me, False, False, Nothing)
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Menu enabling ensures this runs only while a series is selected, so the cast to
            ' FormSeries matches the selection.
            Dim NewFormSeries As AutoForms.FormSeries = ServiceClient.DuplicateFormSeries(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, DirectCast(Me.cboForms.SelectedItem, AutoForms.FormSeries), frm.txtName.Text)
            If NewFormSeries IsNot Nothing Then
                MessageBox.Show("The form series has been successfully duplicated.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                LoadFormsFromServer(NewFormSeries.Name)
            Else
                MessageBox.Show("Unable to duplicate the selected form series!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If


    End Sub

    Private Sub mnuRenameForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenameForm.Click

        ' The dialog starts with the form's current name so the user can edit it.
        Dim frm As New frmNewName(Me, True, True, DirectCast(Me.cboForms.SelectedItem, AutoForms.AutoForm).Name)
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' The server returns the renamed form, and the reload uses its new name to keep it
            ' selected.
            Dim NewForm As AutoForms.AutoForm = ServiceClient.RenameForm(DirectCast(Me.cboForms.SelectedItem, AutoForms.AutoForm), frm.txtName.Text)
            If NewForm IsNot Nothing Then
                MessageBox.Show("The form has been successfully renamed.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                LoadFormsFromServer(NewForm.Name)
            Else
                MessageBox.Show("Unable to duplicate the selected form!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub

    Private Sub mnuRenameFormSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenameFormSeries.Click

        ' Same flow as renaming a form, applied to the selected series.
        Dim frm As New frmNewName(Me, False, True, DirectCast(Me.cboForms.SelectedItem, AutoForms.FormSeries).Name)
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim NewFormSeries As AutoForms.FormSeries = ServiceClient.RenameFormSeries(DirectCast(Me.cboForms.SelectedItem, AutoForms.FormSeries), frm.txtName.Text)
            If NewFormSeries IsNot Nothing Then
                MessageBox.Show("The form series has been successfully renamed.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                LoadFormsFromServer(NewFormSeries.Name)
            Else
                MessageBox.Show("Unable to duplicate the selected form series!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub


#End Region

#Region "Verify if another Form or Form Series has the same name already"

    ''' <summary>
    ''' Case-insensitive check against the last fetched forms, so "Survey" and "survey" count as the
    ''' same name. With no fetched list it returns False.
    ''' </summary>
    Public Function ExistsFormWithSameName(ByVal Name As String) As Boolean
        If existingForms IsNot Nothing Then
            For Each item As AutoForms.AutoForm In existingForms
                If item.Name.ToLower = Name.ToLower Then
                    Return True
                End If
            Next
        End If

        Return False

    End Function

    ''' <summary>
    ''' Same case-insensitive check against the last fetched series; it returns False until a fetch
    ''' has succeeded.
    ''' </summary>
    Public Function ExistsFormSeriesWithSameName(ByVal Name As String) As Boolean

        If existingFormSeries IsNot Nothing Then
            For Each item As AutoForms.FormSeries In existingFormSeries
                If item.Name.ToLower = Name.ToLower Then
                    Return True
                End If
            Next
        End If

        Return False

    End Function

#End Region

#Region "Upload records and count the number of records"

    Private Sub mnuUploadRecords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUploadRecords.Click

        If currentForm IsNot Nothing Then

            ' Forms whose EntityTypeID is above 4 are refused with the message below. The import
            ' settings are fetched before the upload window opens.
            If CInt(currentForm.EntityTypeID) <= 4 Then
                'KLUDGE: In this release, only upload for contacts, companies and opportunities.
                Dim frm As New frmUploadRecords(currentForm, ServiceClient.GetImportSettings(currentForm.ID))
                If frm.ShowDialog = DialogResult.OK Then
                    ' After a successful upload the total upload count is refreshed, and this
                    ' form's cached count is dropped so the next basic-details edit asks the
                    ' server again.
                    AllFormsUploadCount = ServiceClient.GetAllUploadedCount(Plugin.CustomerUser.APIKey)
                    'Remove item from dic so it will be count again
                    If dicFormID_UploadCount.ContainsKey(currentForm.ID) Then
                        dicFormID_UploadCount.Remove(currentForm.ID)
                    End If
                End If
            Else
                MessageBox.Show("This option is only available for Contact, Company, Group or Opportunity form.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        ElseIf currentFormSeries IsNot Nothing Then
            'A FormSeries is selected
            MessageBox.Show("This option is not available for Form Series. Please select a form first.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub mnuUploadLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUploadLookup.Click
        ' Opens with all fetched forms and the current selection, which may be a form or a series.
        Dim frm As New frmManageUploadedRecords(existingForms, cboForms.SelectedItem)
        ' An Abort result from the dialog sets this window's own DialogResult to OK. Any other
        ' result refreshes the host's loaded views.
        If frm.ShowDialog = DialogResult.Abort Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Try
                ACTAPPL.RefreshLoadedViews()
            Catch ex As Exception
                'in case there is no datasync database installed
            End Try
        End If
        ' clear the dictionary, count will be done again
        dicFormID_UploadCount.Clear()
    End Sub

#End Region

#Region "Integrate with act"

    Private Sub mnuIntegrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntegrate.Click
        Dim f As New FormIntegrate(ThisAddon, AddonCommandInterface, Icon, ThisAddon.RegistryKey)
        f.ShowDialog()
    End Sub

#End Region

    ''' <summary>
    ''' Copies the URL that matches the selection type, using the same handlers as the menu items.
    ''' </summary>
    Private Sub mnuCopyURLToClipboard2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu1.Click
        If currentForm IsNot Nothing Then
            mnuCopyFormURL_Click(Nothing, Nothing)
        ElseIf currentFormSeries IsNot Nothing Then
            mnuCopyFormSeriesURL_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub mnuEditFormBasicDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFormBasicDetails.Click
        If currentForm IsNot Nothing Then

            Dim NoUpload As Boolean
            ' A cached count is reused. Otherwise it is fetched once and cached: a count of 0
            ' makes NoUpload True, and 3 makes it False.
            If dicFormID_UploadCount.ContainsKey(currentForm.ID) Then
                NoUpload = dicFormID_UploadCount(currentForm.ID) = 0
            Else

                Dim lstforms As New List(Of AutoForms.AutoForm)
                lstforms.Add(currentForm)
                Dim CountUpload As Integer = ServiceClient.GetFormUploadedCount(currentForm)
                NoUpload = (CountUpload = 0)
                dicFormID_UploadCount.Add(currentForm.ID, CountUpload)

            End If

            ' NoUpload goes to the details dialog, together with the fetched forms and names for
            ' its own checks.
            Dim frm As New frmAddEditFormBasicDetails(currentForm, existingForms, existingFormNames, NoUpload)
            Try
                If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    If frm.returnedForm IsNot Nothing Then
                        ' Reloads by the returned form's display name, or by the current one when
                        ' nothing was returned. Dialog errors are ignored.
                        LoadFormsFromServer(frm.returnedForm.DisplayName)
                    Else
                        LoadFormsFromServer(currentForm.DisplayName)
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub mnuEditFormStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFormStyle.Click
        Dim fr As New frmEditStyle(currentForm)
        If fr.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            ' On Cancel, currentForm is replaced by a fresh copy from the server. Any other result
            ' keeps the existing object.
            currentForm = ServiceClient.GetForm(currentForm.ID, Plugin.CustomerUser.APIKey)
        End If
    End Sub

    Private Sub mnuPagesAndGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPagesAndGroups.Click
        Dim fr As New frmEditPagesAndGroups(currentForm)
        fr.ShowDialog()
    End Sub

    Private Sub mnuSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSync.Click
        ' Only database administrators may open the sync options, and there is no settings
        ' override here.
        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim frm As New frmSyncOptions(ACTAPPL, ThisAddon)
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Reads the registry value named after the core database, using that same name as the
            ' default. If the value differs when compared case-insensitively, it becomes the new
            ' database and the forms are reloaded with no preselection.
            Dim DbName As String = ApplicationKey.GetValue(GetCoreDatabaseName(ACTAPPL), GetCoreDatabaseName(ACTAPPL))
            If DbName.ToLower <> CoreDatabaseName.ToLower Then
                CoreDatabaseName = DbName
                LoadFormsFromServer("")
            End If
        End If

    End Sub

    ''' <summary>
    ''' True only when the form is private and another private AutoForm in cboForms has
    ''' UseCredentialFrom equal to this form's ID. Series items in the list are skipped.
    ''' </summary>
    Private Function IsFormPrivateAndItsCredentialsAreUsedByOthers(ByVal form As AutoForm) As Boolean
        If form.isPrivateAccess Then
            'if other form uses credential from this form
            For Each selectedForm As Object In Me.cboForms.Items
                If TypeOf selectedForm Is AutoForm Then
                    Dim formTocheck As AutoForm = selectedForm
                    If formTocheck.isPrivateAccess Then
                        If formTocheck.UseCredentialFrom = form.ID Then
                            Return True
                        End If
                    End If
                End If
            Next
        End If
        Return False
    End Function

    Private Sub mnuInternalEmails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim frm As New frmEmailInternalNotification(Me)
        frm.ShowDialog()

    End Sub

    Private Sub mnuEmailToSubmitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEmailToSubmitter.Click

        ' Only a Pro account opens the submitter email settings; any other plan gets the message.
        If CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Pro Then
            Dim frm As New frmEmailToSubmitter(Me)
            frm.ShowDialog()
        Else
            MessageBox.Show("This feature requires a subscription to our Pro plan!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub mnuInternalEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInternalEmail.Click

        ' Opens the internal notification email settings for the current window.
        Dim frm As New frmEmailInternalNotification(Me)
        frm.ShowDialog()

    End Sub

    Private Sub mnuTicketNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTicketNumber.Click
        ' The same Pro-plan check applies here. On OK the list is reloaded to keep the selected
        ' form, which this call expects to be an AutoForm.
        If CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Pro Then
            Dim frm As New frmTicketNumber(Me)
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                LoadFormsFromServer(DirectCast(cboForms.SelectedItem, AutoForm).DisplayName)
            End If
        Else
            MessageBox.Show("This feature requires a subscription to our Pro plan!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub mnuOptinSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptinSettings.Click
        Dim frm As New frmOptinSettings(Me)
        ' On OK the list is reloaded by the selected form's display name, so the updated form is
        ' fetched and stays selected.
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            LoadFormsFromServer(DirectCast(cboForms.SelectedItem, AutoForm).DisplayName)
        End If
    End Sub

    Private Sub mnuValidationSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuValidationSettings.Click
        Dim frm As New frmValidationSettings(Me)
        frm.ShowDialog()
    End Sub


End Class
