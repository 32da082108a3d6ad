' This window manages a customer's web forms and form series held by the remote service, and sends
' each menu command to a dialog or a service call for the entry selected in one drop-down. Loading
' always goes through LoadFormsFromServer, which clears the lists and starts bgwGetForms. That
' worker refreshes Plugin.CustomerUser, fetches forms and series, fills the drop-down on the
' window's thread and selects an entry. The selection handler then sets currentForm or
' currentFormSeries and, for a form, starts bgwGetUnsyncedResults to fetch its last import
' session. Most edit commands end by reloading and passing the display name to select again.
Imports Act.Framework.Global
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Fenmelix.ACTExpo
Imports System.ServiceModel
Imports WebServices.AutomaticWebForms
Imports System.ComponentModel

Public Class frmMain

   ''' <summary>
   ''' Selected form; cboForms_SelectedIndexChanged sets this or currentFormSeries and clears the
   ''' other, and most menu handlers choose their branch by which one is not Nothing.
   ''' </summary>
   Private currentForm As AutoFormV2
   Private currentFormSeries As FormSeries
   ''' <summary>
   ''' Written by bgwGetUnsyncedResults' worker and read by its completion handler to fill
   ''' lbLastImportDate; LoadFormsFromServer clears it so a previous form's session is not shown for
   ''' the next one.
   ''' </summary>
   Private currentLastSession As ImportSession
   ''' <summary>
   ''' Rebuilt from the server list on each successful load and handed to
   ''' frmAddEditFormBasicDetails.
   ''' </summary>
   Private existingFormNames As New List(Of String)
   Private existingFormSeriesNames As New List(Of String)
   ''' <summary>
   ''' Display name the next bgwGetForms run should select; it is passed through this field because
   ''' the worker is started without an argument.
   ''' </summary>
   Private ItemToSelectDisplayName As String
   ''' <summary>
   ''' Nothing until the first successful fetch; when a later fetch throws, the assignment does not
   ''' happen and the previous list stays.
   ''' </summary>
   Private existingForms As List(Of AutoFormV2) = Nothing
   Private existingFormSeries As List(Of FormSeries) = Nothing
   ''' <summary>
   ''' Uploaded-record count per form ID, filled on demand by mnuEditFormBasicDetails_Click; an
   ''' upload removes that form's entry and the uploaded-records window clears all entries, so the
   ''' next edit asks the server again.
   ''' </summary>
   Private dicFormID_UploadCount As New Dictionary(Of String, Integer)
   ''' <summary>
   ''' Its Contract decides whether the contract download menu is enabled.
   ''' </summary>
   Private currentGdpr As GdprDeclarationDetails = Nothing
   ''' <summary>
   ''' Set by bgwGetForms' worker when a server call fails; it makes the completion handler show the
   ''' red notice and stops FormClosing from saving the selection.
   ''' </summary>
   Private notConnected As Boolean
   Private lstFormResultsNotAlreadyImported As List(Of FormResult)
   ''' <summary>
   ''' Form that the timer started by EditSettings(Form) waits for in cboForms before opening its
   ''' import settings.
   ''' </summary>
   Private frmToOpen As AutoFormV2

   ''' <summary>
   ''' Runs on open and again from mnuSubscriptionInfo_Click with Nothing arguments, so every step
   ''' must tolerate a second run. Cross-thread checks are turned off for the code that still reaches
   ''' the window from a worker's thread (the form list's worker hands its changes to the window's
   ''' thread).
   ''' </summary>
   Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      ' Fix problem
      Control.CheckForIllegalCrossThreadCalls = False

      ' If there is no customer ID or API key, we show a window to get them
      If Plugin.CustomerUser Is Nothing OrElse ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMERID) = String.Empty OrElse ThisAddon.ApplicationSettings.GetSetting(AppSettings.APIKEY) = String.Empty Then
         ' ShowDialog blocks, so the test below sees Plugin.CustomerUser as it stands after the
         ' dialog closes.
         Dim frm As New frmSubscriptionInfo
         frm.ShowDialog()

         ' If after the closing of the frmSubscription, the customerUser value is still nothing then the user didn't finish registration, 
         ' therefore we quit the app
         If Plugin.CustomerUser Is Nothing Then
            ' Close does not return from this method; execution continues, and the If below tests
            ' CustomerUser again, so no server loading runs.
            Me.Close()
         End If
      End If

      If Plugin.CustomerUser IsNot Nothing Then

         ' Load gdpr detail
         EnableDisableDownloadGDPR()

         ' We load all the available forms and select the specific form if necessary
         LoadFormsFromServer(ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTFORM))

         ' The label is filled later, when bgwGetUnsyncedResults completes for the entry that gets
         ' selected.
         lbLastImportDate.Text = ""

         ' Depending on the service type: if it is a Trial, we show the label subscribe otherwise we show the extend label
         mnuSubscribe.Visible = Plugin.CustomerUser.ServiceType = "T"
         mnuSubscribeAddon.Visible = Plugin.CustomerUser.ServiceType <> "T"

         mnuExtend.Visible = Plugin.CustomerUser.ServiceType <> "T"

      Else
         Me.Close()
      End If

      ' This runs even when the window is closing because no customer was set.
      mnuMultipleDatabases.Enabled = UserRoles.isAdministrator(ACTAPPL)

   End Sub

   ''' <summary>
   ''' Starts an asynchronous reload that selects displayNameToSelect if an item has that display
   ''' name, otherwise the first item. It does nothing when the customer ID or API key setting is
   ''' empty. BackgroundWorker.RunWorkerAsync throws when the worker is still running, so a second
   ''' call before the first load has completed raises that exception to the caller.
   ''' </summary>
   Private Sub LoadFormsFromServer(displayNameToSelect As String)

      If ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMERID) <> String.Empty AndAlso
          ThisAddon.ApplicationSettings.GetSetting(AppSettings.APIKEY) <> String.Empty Then

         ' Here we load from the server the list of forms
         ItemToSelectDisplayName = displayNameToSelect
         ' The busy text and wait cursor stay until bgwGetForms_RunWorkerCompleted turns them off
         ' or replaces them with the red notice.
         ToggleToolStripLabel(True)
         ' The lists and labels are cleared here, on the window's thread, before the worker starts:
         ' the worker's changes go to the window's thread (Invoke), and Mono threw when they came
         ' while the window was still being laid out on loading.
         cboForms.Items.Clear()
         existingFormNames.Clear()
         existingFormSeriesNames.Clear()
         lnkURL.Text = ""
         lbLastImportDate.Text = ""
         ' Cleared here so a failed reload does not leave the session of the previously selected
         ' form.
         currentLastSession = Nothing
         bgwGetForms.RunWorkerAsync()
      End If

   End Sub

   ''' <summary>
   ''' Stores the selected entry's Name under LASTFORM, which the load and both delete commands read
   ''' to choose what to select. The step is skipped after a failed connection so that a partly
   ''' filled list does not overwrite the stored value.
   ''' </summary>
   Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
      If Not notConnected Then
         'save current selected form
         If cboForms.SelectedItem IsNot Nothing Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTFORM, cboForms.SelectedItem.Name)
         End If
      End If
   End Sub

   ''' <summary>
   ''' After OK the list reloads and selects the new form by display name. Because that reload is
   ''' asynchronous, EditSettings(Form) does not open the settings at once; it waits until the form
   ''' appears in cboForms.
   ''' </summary>
   Private Sub mnuNewForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewForm.Click
      Dim frm As New frmAddEditFormBasicDetails(existingFormNames, existingForms)
      If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
         If frm.returnedForm IsNot Nothing Then
            LoadFormsFromServer(frm.returnedForm.DisplayName)
         End If

         If frm.returnedDoYouWantToOpenImportSettings Then
            EditSettings(frm.returnedForm)
         End If

      End If
   End Sub


   ''' <summary>
   ''' Keeps the form menus and the series menus mutually exclusive. For a form, the status URL is
   ''' refreshed when bgwGetUnsyncedResults completes, through ToggleToolStripLabel(False); for a
   ''' series it is refreshed here. During a reload bgwGetForms' worker sets the selection on the window's thread.
   ''' </summary>
   Private Sub cboForms_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForms.SelectedIndexChanged

      If Me.cboForms.SelectedItem IsNot Nothing Then

         If TypeOf Me.cboForms.SelectedItem Is AutoFormV2 Then

            ' The other reference is cleared first, so handlers that test currentForm before
            ' currentFormSeries cannot act on a stale form.
            currentFormSeries = Nothing
            currentForm = Me.cboForms.SelectedItem
            lnkURL.Text = currentForm.Name

            ' Form-only commands are enabled and series-only commands disabled; the series branch
            ' below does the reverse.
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

            ' If bgwGetUnsyncedResults is still busy from an earlier selection, RunWorkerAsync
            ' throws and the Try discards the exception. In that case no fetch starts for this
            ' form, and the busy label stays until the running worker completes.
            Try
               ToggleToolStripLabel(True)
               bgwGetUnsyncedResults.RunWorkerAsync()
            Catch ex As Exception
            End Try

         ElseIf TypeOf cboForms.SelectedItem Is FormSeries Then

            currentForm = Nothing
            currentFormSeries = Me.cboForms.SelectedItem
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

            ' Import sessions are fetched only for forms, so a series gets this fixed text
            ' instead.
            lbLastImportDate.Text = "Not Available for Series"

            ' No worker runs for a series, so the status label is set here directly rather than on
            ' a worker's completion.
            UpdateToolStripURL()
         End If
      End If
   End Sub


   ''' <summary>
   ''' Deletion is refused while another private form borrows this form's credentials. After a
   ''' successful delete the list reloads and prefers the LASTFORM setting; if that entry no longer
   ''' exists, the first item is selected.
   ''' </summary>
   Private Sub mnuDeleteForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteForm.Click
      If currentForm IsNot Nothing Then
         If Not IsFormPrivateAndItsCredentialsAreUsedByOthers(currentForm) Then
            ' Button2 (No) is the default button, so pressing Enter cancels the delete.
            If MessageBox.Show(String.Format("Are you sure you want to delete the form called '{0}'?", currentForm.Name), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
               If ServiceClient.DeleteFormV2(currentForm) Then
                  MessageBox.Show("The form has been successfully deleted.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                  LoadFormsFromServer(ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTFORM))
               Else
                  MessageBox.Show("Unable to delete the form!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
               End If
            End If
         Else
            MessageBox.Show("The credentials of this form are used by other forms so it can't be deleted.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
         End If

      End If
   End Sub


   Private Sub mnuCopyFormURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyFormURL.Click
      If currentForm IsNot Nothing Then
         Clipboard.SetText(GetFormURL(currentForm))
      End If
   End Sub

   ''' <summary>
   ''' Runs on a worker thread in two network steps, a refresh of the customer record and a fetch of
   ''' forms and series. Any exit before the Invoke block leaves the drop-down empty, because
   ''' LoadFormsFromServer already cleared it. Only the Invoke block touches the window's controls.
   ''' </summary>
   Private Sub bgwGetForms_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwGetForms.DoWork
      If ServiceClient IsNot Nothing Then
         ' We update the customer information . Indeed if the customer status was changed manually in the db (for example, when we moved a trial user to paid customer), then if the user doesn't restart Act! then its customer status is no updated. Therefore we need to load its status everytime
         Try
            ' Only EndpointNotFoundException stops the load; any other exception from GetUser is
            ' swallowed, and Plugin.CustomerUser keeps its previous value.
            Plugin.CustomerUser = ServiceClient.GetUser(ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMERID), ThisAddon.ApplicationSettings.GetSetting(AppSettings.APIKEY))
         Catch ex As Exception
            If TypeOf ex Is EndpointNotFoundException Then
               MessageBox.Show(String.Format("Unable to connect to server.{0}Detailed message: {1}", vbCrLf, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
               notConnected = True
               Exit Sub
            End If
         End Try

         ' Here we load from the server the list of forms
         Try
            ' Both fetches share one Try. If the series call throws, existingForms already holds
            ' the new list, but the drop-down is not filled.
            existingForms = ServiceClient.GetFormsV2(Plugin.CustomerUser.APIKey, CoreDatabaseName)
            existingFormSeries = ServiceClient.GetFormSeriessV2(Plugin.CustomerUser.APIKey, CoreDatabaseName)
         Catch ex As Exception
            notConnected = True
            If TypeOf ex Is EndpointNotFoundException Then
               MessageBox.Show("Unable to connect to the server!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
               MessageBox.Show(String.Format("Error: {0}", ex.Message))
            End If
            Exit Sub
         End Try

         ' Reset on success so a reload after an earlier failure clears the red notice and lets
         ' FormClosing save again.
         notConnected = False

         ' Invoke blocks the worker until the delegate has run on the window's thread. DoWork
         ' therefore returns, and RunWorkerCompleted fires, only after the drop-down is filled and
         ' an item is selected.
         Invoke(New MethodInvoker(Sub()
         If existingForms IsNot Nothing Then
            ' The panel depends on the number of forms only; series alone still show the panel.
            pnNoForm.Visible = existingForms.Count = 0
            ' Forms are added before series, so index 0 is the first form whenever at least one
            ' form exists.
            cboForms.Items.AddRange(existingForms.ToArray)

            For Each tmpAutoFormV2 As AutoFormV2 In existingForms
               existingFormNames.Add(tmpAutoFormV2.Name)
            Next
         End If

         If existingFormSeries IsNot Nothing Then
            cboForms.Items.AddRange(existingFormSeries.ToArray)

            For Each tmpFormSeries As FormSeries In existingFormSeries
               existingFormSeriesNames.Add(tmpFormSeries.Name)
            Next
         End If

         cboForms.DisplayMember = "DisplayName"
         If cboForms.Items.Count > 0 Then
            ' In VB a Nothing string compares equal to String.Empty, so both Nothing and "" skip
            ' the search and fall through to index 0.
            If ItemToSelectDisplayName <> String.Empty Then
               ' An item must be selected, we find it by display name
               For Each it In cboForms.Items
                  ' DisplayName is read late-bound from Object, which works for both AutoFormV2
                  ' and FormSeries; when two items share a display name, the first one wins.
                  If it.DisplayName = ItemToSelectDisplayName Then
                     ' Setting SelectedItem fires cboForms_SelectedIndexChanged (on the window's
                     ' thread), which in turn starts bgwGetUnsyncedResults.
                     cboForms.SelectedItem = it
                     Exit For
                  End If
               Next
            End If

            ' This is the fallback when no display name matched. After the LASTFORM form is
            ' deleted, for example, nothing matches and the first item is selected.
            If cboForms.SelectedIndex = -1 Then
               cboForms.SelectedIndex = 0
            End If
         End If

                                  End Sub))
      End If
   End Sub


   ''' <summary>
   ''' Runs on the window's thread after DoWork returns. The red notice resets the cursor itself
   ''' because ToggleToolStripLabel(False) is not called on that path.
   ''' </summary>
   Private Sub bgwGetForms_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwGetForms.RunWorkerCompleted

      If notConnected Then
         ToolStripStatusLabel1.ForeColor = Color.Red
         ToolStripStatusLabel1.Text = "Not connected to the server."
         ToolStripStatusLabel1.Visible = True
         Me.Cursor = Cursors.Default
      Else
         ToggleToolStripLabel(False)
      End If
   End Sub

   ''' <summary>
   ''' With Show True it sets the busy text and the wait cursor. With Show False it restores the
   ''' cursor and picks one status message, in priority order: the GDPR block when the status is
   ''' MissingPassed, then the close-to-renew countdown, then the expired notice, and otherwise
   ''' UpdateToolStripURL.
   ''' </summary>
   Private Sub ToggleToolStripLabel(Show As Boolean)
      If Show Then
         ToolStripStatusLabel1.ForeColor = Color.DarkRed
         ToolStripStatusLabel1.Text = "Contacting Server... Please wait..."
         ToolStripStatusLabel1.Visible = True
         Me.Cursor = Cursors.WaitCursor
      Else
         Me.Cursor = Cursors.Default
         If CurrentGDPRStatus = GDPRStatusEnum.MissingPassed Then
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = "You can't import data until you complete the GDPR declaration (Subscription > GDPR > Declaration)."
            ToolStripStatusLabel1.Visible = True
         Else

            If CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew Then
               ' DateDiff with "d" counts calendar-day boundaries from today's UTC date to the end
               ' date. With today on the 10th and DateEnd on the 13th it gives 3, which shows
               ' "Subscription expires in 3 days."
               Dim daysBeforeExpiring As Integer = DateDiff("d", DateTime.UtcNow.Date, Plugin.CustomerUser.DateEnd.Date)

               If daysBeforeExpiring = 0 Then
                  ToolStripStatusLabel1.ForeColor = Color.DarkRed
                  ToolStripStatusLabel1.Text = "Subscription expires today."
               ElseIf daysBeforeExpiring = 1 Then
                  ToolStripStatusLabel1.ForeColor = Color.DarkRed
                  ToolStripStatusLabel1.Text = "Subscription expires tomorrow."
               Else
                  ToolStripStatusLabel1.ForeColor = Color.DarkRed
                  ToolStripStatusLabel1.Text = String.Format("Subscription expires in {0} day{1}.", daysBeforeExpiring, IIf(daysBeforeExpiring > 1, "s", ""))
               End If

            ElseIf CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.NotRegisteredAnymore Then
               ' The count is meant to be negative here. -1 gives "yesterday"; -3 is negated and
               ' shown as "expired 3 days ago!".
               Dim daysBeforeExpiring As Integer = DateDiff("d", DateTime.UtcNow.Date, Plugin.CustomerUser.DateEnd.Date)

               If daysBeforeExpiring = -1 Then
                  ToolStripStatusLabel1.ForeColor = Color.DarkRed
                  ToolStripStatusLabel1.Text = "Your subscription expired yesterday!"
               Else
                  ToolStripStatusLabel1.ForeColor = Color.DarkRed
                  ToolStripStatusLabel1.Text = String.Format("Your subscription expired {0} day{1} ago!", -daysBeforeExpiring, IIf(-daysBeforeExpiring > 1, "s", ""))
               End If

            Else
               UpdateToolStripURL()
            End If
         End If

      End If
   End Sub

   ''' <summary>
   ''' Sets the status text and the GDPR button from CurrentGDPRStatus. ToggleToolStripLabel handles
   ''' MissingPassed before it calls this method, so the MissingPassed case here runs only from a
   ''' series selection or the declaration command.
   ''' </summary>
   Private Sub UpdateToolStripURL()
      Select Case CurrentGDPRStatus
         Case GDPRStatusEnum.MissingPassed
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = "Account on hold. Please complete your GDPR declaration."

            btnGDPRDeclaration.Visible = True

            ' The block dialog is modal and opens each time this case runs, so each series
            ' selection under that status shows it again.
            Dim frm As New frmGDPRBlock
            frm.ShowDialog()


         Case GDPRStatusEnum.MissingTolerated
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = String.Format("You have until {0} to complete your GDPR declaration.", Plugin.CustomerUser.GDPRLimit.ToLongDateString())
            btnGDPRDeclaration.Visible = True
         Case Else
            btnGDPRDeclaration.Visible = False
            ' If both references were set, the form would win; cboForms_SelectedIndexChanged
            ' leaves only one of them set.
            If currentForm IsNot Nothing OrElse currentFormSeries IsNot Nothing Then
               ToolStripStatusLabel1.ForeColor = Color.Black
               If currentForm IsNot Nothing Then
                  ToolStripStatusLabel1.Text = GetFormURL(currentForm)
               ElseIf currentFormSeries IsNot Nothing Then
                  ToolStripStatusLabel1.Text = GetFormSeriesURL(currentFormSeries)
               End If
            Else
               ' Only the text is cleared; the foreground color keeps whatever the previous
               ' message set.
               ToolStripStatusLabel1.Text = ""
            End If
      End Select
   End Sub

   ''' <summary>
   ''' Makes two service calls in sequence for the form that is current when the worker runs. An
   ''' exception ends the worker early; it surfaces only in the completion event's e.Error, and
   ''' currentLastSession then keeps its earlier value, which is Nothing right after a reload.
   ''' </summary>
   Private Sub bgwGetUnsyncedResults_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwGetUnsyncedResults.DoWork
      If ServiceClient IsNot Nothing Then
         If currentForm IsNot Nothing Then
            lstFormResultsNotAlreadyImported = ServiceClient.GetFormResultsNotAlreadyImported(currentForm.ID, Plugin.CustomerUser.APIKey)
            currentLastSession = ServiceClient.GetLastImportSession(currentForm.ID)
         End If
      End If
   End Sub


   ''' <summary>
   ''' The busy state is cleared first, whatever the fetch returned. A found session is shown as
   ''' "&lt;local short date&gt; at &lt;local short time&gt; by &lt;contact full name&gt;", with the
   ''' stored date converted to local time.
   ''' </summary>
   Private Sub bgwGetUnsyncedResults_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwGetUnsyncedResults.RunWorkerCompleted
      ToggleToolStripLabel(False)

      ' Here we look for the last import session

      If currentLastSession IsNot Nothing Then

         Dim currentUser As Act.Framework.Users.User = Nothing
         Dim userName As String = "Unknown user"

         ' A session with an empty UserID is reported the same way as no session at all.
         If currentLastSession.UserID <> String.Empty Then
            ' A malformed GUID throws in the Guid constructor. An unknown user makes
            ' currentUser.Contact fail. In either case the exception is swallowed and the text
            ' reads "Unknown user".
            Try
               currentUser = ACTAPPL.ActFramework.Users.GetUser(New Guid(currentLastSession.UserID))
               userName = String.Format("by {0}", currentUser.Contact.FullName)
            Catch ex As Exception

            End Try

            lbLastImportDate.Text = String.Format("{0} at {1} {2}", currentLastSession.Date.ToLocalTime.ToShortDateString, currentLastSession.Date.ToLocalTime.ToShortTimeString, userName)
         Else
            lbLastImportDate.Text = "No import session found."
         End If
      Else
         lbLastImportDate.Text = "No import session found."
      End If


   End Sub

   ''' <summary>
   ''' Opens the import settings dialog with this window as its argument, without naming a form.
   ''' </summary>
   Private Sub EditSettings()

      Dim frm As New frmImportSettings(Me)

      frm.ShowDialog()

   End Sub

   ''' <summary>
   ''' Defers opening the settings until the reload the caller has just started puts the form into
   ''' cboForms. A Windows Forms Timer ticks every 500 ms on the window's thread until tmr_tick
   ''' finds a match. If the form never appears, the timer keeps ticking. A Nothing argument does
   ''' nothing.
   ''' </summary>
   Private Sub EditSettings(Form As AutoFormV2)

      If Form IsNot Nothing Then
         ' The field holds a single form, so a second call before the first match retargets every
         ' pending timer to the newer form.
         Me.frmToOpen = Form

         Dim tmr As New Timer
         tmr.Enabled = True
         tmr.Interval = 500

         AddHandler tmr.Tick, AddressOf tmr_tick
      End If


   End Sub

   ''' <summary>
   ''' Matches by Name through late binding over every item, so a series whose Name equals the
   ''' form's Name also counts as a match.
   ''' </summary>
   Private Sub tmr_tick(Sender As Object, args As EventArgs)

      Dim bl As Boolean = False

      For Each frm In cboForms.Items
         If frm.Name = frmToOpen.Name Then
            bl = True
            Exit For
         End If
      Next

      If bl Then
         ' The timer is stopped and unhooked before ShowDialog, whose message loop would otherwise
         ' keep delivering ticks and open the dialog again.
         CType(Sender, Timer).Enabled = False
         RemoveHandler CType(Sender, Timer).Tick, AddressOf tmr_tick

         Dim frm As New frmImportSettings(Me, Me.frmToOpen.Name)
         frm.ShowDialog()
      End If

   End Sub

   ''' <summary>
   ''' The address opens through the shell, usually in the default browser; any failure to start it
   ''' is ignored.
   ''' </summary>
   Private Sub lnkURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkURL.LinkClicked
      'open in browser
      Try
         If currentForm IsNot Nothing Then
            Process.Start(GetFormURL(currentForm))
         ElseIf currentFormSeries IsNot Nothing Then
            Process.Start(GetFormSeriesURL(currentFormSeries))
         End If

      Catch ex As Exception
      End Try
   End Sub

   Private Sub mnuEditImportSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditImportSettings.Click
      ' Administrators always pass; anyone else passes only when the
      ' DISABLE_ADMINBLOCK_IMPORTSETTINGS setting's value evaluates to True.
      If UserRoles.isAdministrator(ACTAPPL) OrElse ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISABLE_ADMINBLOCK_IMPORTSETTINGS) Then
         EditSettings()
      Else
         MessageBox.Show("You need to be an administrator to have access to the Import Settings window.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If

   End Sub

   ''' <summary>
   ''' Same administrator gate, using its own setting; nothing happens when no form is selected.
   ''' </summary>
   Private Sub mnuResetImportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetImportData.Click
      If UserRoles.isAdministrator(ACTAPPL) OrElse ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISABLE_ADMINBLOCK_RESETIMPORTS) Then
         If currentForm IsNot Nothing Then
            Dim frm As New frmResetImportData(Me)
            frm.ShowDialog()
            ' Runs after the dialog closes, whatever result the dialog returned.
            CheckServer()
         End If
      Else
         MessageBox.Show("You need to be an administrator to have access to the Reset Import Data window.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If


   End Sub

   Private Sub mnuSubscriptionInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSubscriptionInfo.Click
      Dim frm As New frmSubscriptionInfo
      frm.ShowDialog()

      ' Reruns the whole load sequence whatever the dialog returned, so new credentials take
      ' effect. If no customer is set afterwards, that sequence closes this window.
      Form1_Load(Nothing, Nothing)
   End Sub

   ''' <summary>
   ''' After the purchase dialog's OK, the transaction code and phone number are registered with the
   ''' service. dateExpire is read after the call to show the end date, and ErrorMsg is shown on
   ''' failure. Only mnuSubscribe is hidden here; the other subscription menus keep their state
   ''' until Form1_Load runs again.
   ''' </summary>
   Private Sub mnuSubscribe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSubscribe.Click
      Dim frm As New frmBuySubscription
      Dim dateExpire As DateTime
      If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
         Dim ErrorMsg As String = Nothing
         If ServiceClient.RegisterTransactionCode(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, frm.ReturnedTransactionCode, frm.ReturnedPhoneNumber, dateExpire, ErrorMsg) Then
            MessageBox.Show(String.Format("Your subscription is active until {0}! Please restart Act!", Format(dateExpire, "Long Date")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            mnuSubscribe.Visible = False
         Else
            MessageBox.Show(ErrorMsg, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
         End If
      End If

   End Sub

   ''' <summary>
   ''' Uses the same registration call as mnuSubscribe_Click, but changes no menus.
   ''' </summary>
   Private Sub mnuExtend_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuExtend.Click
      Dim frm As New frmExtendSubscription
      Dim dateExpire As DateTime
      If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
         Dim ErrorMsg As String = Nothing

         If ServiceClient.RegisterTransactionCode(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, frm.ReturnedTransactionCode, frm.ReturnedPhoneNumber, dateExpire, ErrorMsg) Then
            MessageBox.Show(String.Format("Your subscription is now active until {0}!", Format(dateExpire, "Long Date")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
         Else
            MessageBox.Show(ErrorMsg, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
         End If

      End If
   End Sub
   Private Sub mnuOnlineHelp_Click_1(sender As System.Object, e As System.EventArgs) Handles mnuOnlineHelp.Click
      Process.Start("http://www.formsvendor.example/support.htm")
   End Sub

   Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
      Dim frmAbout As New Fenmelix.ACTExpo.Forms.FormAboutFree(ThisAddon)
      frmAbout.ShowDialog()
   End Sub

   ''' <summary>
   ''' On OK the shared ServiceClient is replaced by a new one from GetAutoFormsServiceClient, so
   ''' later calls from every window use the new client.
   ''' </summary>
   Private Sub mnuMemoryManagement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMemoryManagement.Click
      Dim frm As New frmMemoryManagementOptions
      If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
         ServiceClient = GetAutoFormsServiceClient()

      End If
   End Sub
   ''' <summary>
   ''' Handles the Popup of mnuOptions, so the memory item appears only when Ctrl is held as the
   ''' menu opens.
   ''' </summary>
   Private Sub mnuOptions_Click(sender As Object, e As EventArgs) Handles mnuOptions.Popup
      mnuMemoryManagement.Visible = My.Computer.Keyboard.CtrlKeyDown
   End Sub

   ''' <summary>
   ''' A series needs at least two forms from the last successful load; with Nothing or a single
   ''' form, only the message shows. After OK the list reloads and selects the new series, or the
   ''' first item when the dialog returned none.
   ''' </summary>
   Private Sub mnuNewFormSeries_Click(sender As Object, e As EventArgs) Handles mnuNewFormSeries.Click
      If existingForms Is Nothing OrElse existingForms.Count < 2 Then
         MessageBox.Show("You need to create at least 2 forms before being able to create a form series!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         Dim frm As New frmAddFormSeries(Nothing, existingForms, Me)
         If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If frm.returnedFormSeries IsNot Nothing Then
               LoadFormsFromServer(frm.returnedFormSeries.DisplayName)
            Else
               LoadFormsFromServer(Nothing)
            End If
         End If
      End If
   End Sub

   Private Sub mnuEditFormSeries_Click(sender As Object, e As EventArgs) Handles mnuEditFormSeries.Click

      If currentFormSeries IsNot Nothing Then
         Dim frm As New frmAddFormSeries(currentFormSeries, existingForms, Me)
         If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If frm.returnedFormSeries IsNot Nothing Then
               LoadFormsFromServer(frm.returnedFormSeries.DisplayName)
            Else
               LoadFormsFromServer(Nothing)
            End If
         Else
            Try
               ' After a cancel the reference is read again from the drop-down; the Try absorbs
               ' the cast failure if the selected item is not a series.
               currentFormSeries = cboForms.SelectedItem
            Catch ex As Exception
            End Try
         End If
      End If
   End Sub

   ''' <summary>
   ''' Unlike form deletion, there is no check for shared credentials. The default button is No, and
   ''' after a delete the list reloads and prefers LASTFORM.
   ''' </summary>
   Private Sub mnuDeleteFormSeries_Click(sender As Object, e As EventArgs) Handles mnuDeleteFormSeries.Click
      If currentFormSeries IsNot Nothing Then
         If MessageBox.Show(String.Format("Are you sure you want to delete the series called ""{0}""?", currentFormSeries.Name), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            If ServiceClient.DeleteFormSeries(currentFormSeries) Then
               MessageBox.Show("The form series has been successfully deleted.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
               LoadFormsFromServer(ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTFORM))
            Else
               MessageBox.Show("Unable to delete the form series!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
         End If
      End If
   End Sub

   Private Sub mnuCopyFormSeriesURL_Click(sender As Object, e As EventArgs) Handles mnuCopyFormSeriesURL.Click
      If currentFormSeries IsNot Nothing Then
         Clipboard.SetText(GetFormSeriesURL(currentFormSeries))
      End If
   End Sub

   ''' <summary>
   ''' The selected item is passed rather than currentForm. This menu is enabled only while a form
   ''' is selected, so the two are the same object. On success the list reloads and selects the
   ''' copy.
   ''' </summary>
   Private Sub mnuDuplicateForm_Click(sender As Object, e As EventArgs) Handles mnuDuplicateForm.Click
      Dim frm As New frmNewName(Me, True, False, Nothing)
      If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
         Dim newForm = ServiceClient.DuplicateFormv2(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, cboForms.SelectedItem, frm.txtName.Text)
         If newForm IsNot Nothing Then
            MessageBox.Show("The form has been successfully duplicated.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            LoadFormsFromServer(newForm.DisplayName)
         Else
            MessageBox.Show("Unable to duplicate the selected form!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
         End If
      End If

   End Sub

   ''' <summary>
   ''' Same flow as mnuDuplicateForm_Click, for the selected series.
   ''' </summary>
   Private Sub mnuDuplicateFormSeries_Click(sender As Object, e As EventArgs) Handles mnuDuplicateFormSeries.Click
      Dim frm As New frmNewName(Me, False, False, Nothing)
      If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
         Dim newFormSeries = ServiceClient.DuplicateFormSeries(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, cboForms.SelectedItem, frm.txtName.Text)
         If newFormSeries IsNot Nothing Then
            MessageBox.Show("The form series has been successfully duplicated.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            LoadFormsFromServer(newFormSeries.DisplayName)
         Else
            MessageBox.Show("Unable to duplicate the selected form series!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
         End If
      End If

   End Sub

   Private Sub mnuRenameForm_Click(sender As Object, e As EventArgs) Handles mnuRenameForm.Click
      ' DirectCast throws if the selection is not a form; the menu is enabled only for forms.
      Dim frm As New frmNewName(Me, True, True, DirectCast(cboForms.SelectedItem, AutoFormV2).Name)
      If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
         ' The list reloads and selects the form under the display name the service returns.
         Dim renamedForm = ServiceClient.RenameFormv2(cboForms.SelectedItem, frm.txtName.Text)
         If renamedForm IsNot Nothing Then
            MessageBox.Show("The form has been successfully renamed.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            LoadFormsFromServer(renamedForm.DisplayName)
         Else
            MessageBox.Show("Unable to duplicate the selected form!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
         End If
      End If
   End Sub

   Private Sub mnuRenameFormSeries_Click(sender As Object, e As EventArgs) Handles mnuRenameFormSeries.Click
      ' Same flow as mnuRenameForm_Click, for the selected series.
      Dim frm As New frmNewName(Me, False, True, DirectCast(cboForms.SelectedItem, FormSeries).Name)
      If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
         Dim renamedFormSeries = ServiceClient.RenameFormSeries(cboForms.SelectedItem, frm.txtName.Text)
         If renamedFormSeries IsNot Nothing Then
            MessageBox.Show("The form series has been successfully renamed.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            LoadFormsFromServer(renamedFormSeries.DisplayName)
         Else
            MessageBox.Show("Unable to duplicate the selected form series!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
         End If
      End If
   End Sub

   ''' <summary>
   ''' Case-insensitive match against the cached list from the last load, for example "Contact Us"
   ''' against "contact us" gives True. A Nothing list gives False. A Nothing Name throws when
   ''' ToLower is called on it.
   ''' </summary>
   Public Function ExistsFormWithSameName(Name As String) As Boolean
      If existingForms IsNot Nothing Then
         For Each f As AutoFormV2 In existingForms
            If f.Name.ToLower = Name.ToLower Then
               Return True
            End If
         Next
      End If
      Return False
   End Function

   ''' <summary>
   ''' Same comparison as ExistsFormWithSameName, against the cached series list.
   ''' </summary>
   Public Function ExistsFormSeriesWithSameName(Name As String) As Boolean
      If existingFormSeries IsNot Nothing Then
         For Each f As FormSeries In existingFormSeries
            If f.Name.ToLower = Name.ToLower Then
               Return True
            End If
         Next
      End If
      Return False
   End Function

   Private Sub mnuUploadRecords_Click(sender As Object, e As EventArgs) Handles mnuUploadRecords.Click
      If currentForm IsNot Nothing Then
         If canFormBeUsedForValidation(currentForm) Then
            ' The form's entity type has to match the main entity of the current view. A Company
            ' form opened from a Contact view, for example, is refused with both type names in the
            ' message.
            Dim formTableType = CType(currentForm.EntityTypeID, ACTFunctions.TableType)
            If formTableType <> ACTFunctions.GetMainEntityTypeFromView(ACTAPPL) Then
               MessageBox.Show(String.Format("This form is a {0} form. You can't upload {1} records.", formTableType.ToString, ACTFunctions.GetMainEntityTypeFromView(ACTAPPL).ToString), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
               Exit Sub
            End If

            Dim importSettings = ServiceClient.GetImportSettings(currentForm.ID)
            Dim frm As New frmUploadRecords(currentForm, importSettings)
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
               ' After an upload the overall count is refreshed, and this form's cached count is
               ' removed so mnuEditFormBasicDetails_Click asks the server again.
               AllFormsUploadCount = ServiceClient.GetAllUploadedCount(Plugin.CustomerUser.APIKey)

               If dicFormID_UploadCount.ContainsKey(currentForm.ID) Then
                  dicFormID_UploadCount.Remove(currentForm.ID)
               End If
            End If
         Else
            MessageBox.Show("This option is only available for Contact, Company, Group or Opportunity form without secondary table.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
         End If

      ElseIf currentFormSeries IsNot Nothing Then
         MessageBox.Show("This option is not available for Form Series. Please select a form first.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If
   End Sub

   Private Sub mnuUploadLookup_Click(sender As Object, e As EventArgs) Handles mnuUploadLookup.Click
      Dim frm As New frmManageUploadedRecords(existingForms, cboForms.SelectedItem)
      ' An Abort result sets this window's DialogResult, which closes it when the window was
      ' opened with ShowDialog; any other result refreshes the loaded views and ignores errors.
      If frm.ShowDialog = DialogResult.Abort Then
         DialogResult = System.Windows.Forms.DialogResult.OK
      Else
         Try
            ACTAPPL.RefreshLoadedViews()
         Catch ex As Exception

         End Try

      End If

      ' Cleared on every path, because records may have been added or removed for any form.
      dicFormID_UploadCount.Clear()

   End Sub

   Private Sub mnuIntegrate_Click(sender As Object, e As EventArgs) Handles mnuIntegrate.Click
      Dim frmInt As Fenmelix.ACTExpo.Forms.FormIntegrate
      frmInt = New Fenmelix.ACTExpo.Forms.FormIntegrate(ThisAddon, AddonCommandInterface, Me.Icon, ThisAddon.RegistryKey)
      frmInt.ShowDialog()

   End Sub


   ''' <summary>
   ''' Handles ContextMenu1.Click and delegates to the copy command for whichever entry type is
   ''' selected.
   ''' </summary>
   Private Sub mnuCopyURLToClipboard2_Click(sender As Object, e As EventArgs) Handles ContextMenu1.Click
      If currentForm IsNot Nothing Then
         Call mnuCopyFormURL_Click(Nothing, Nothing)
      ElseIf currentFormSeries IsNot Nothing Then
         Call mnuCopyFormSeriesURL_Click(Nothing, Nothing)
      End If
   End Sub

   ''' <summary>
   ''' Shared, so it needs no window instance. For server address S and form ID 42 it returns
   ''' "S/formv2.aspx?ID=42".
   ''' </summary>
   Friend Shared Function GetFormURL(form As AutoFormV2) As String

      Return String.Format("{0}/formv2.aspx?ID={1}", ServerAddress(CurrentServer), form.ID)

   End Function

   ''' <summary>
   ''' The returned address depends only on the server and the series ID; for series ID 7 it is
   ''' "&lt;server&gt;/formV2.aspx?SID=7".
   ''' </summary>
   Private Function GetFormSeriesURL(formSeries As FormSeries) As String
      Dim form1 As AutoFormV2 = Nothing

      For Each item In cboForms.Items
         If TypeOf item Is AutoFormV2 Then
            If item.ID = formSeries.Form1ID Then
               form1 = item
               Exit For
            End If
         End If
      Next

      Return String.Format("{0}/formV2.aspx?SID={1}", ServerAddress(CurrentServer), formSeries.ID)

   End Function

   ''' <summary>
   ''' Works out whether the form has uploaded records before opening the editor. The first edit of
   ''' a form asks the server and caches the count; a count of 0 gives isFormEmpty True. Later edits
   ''' reuse the cache until an upload or the uploaded-records window clears it. The list reloads
   ''' only when the dialog reports changes.
   ''' </summary>
   Private Sub mnuEditFormBasicDetails_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditFormBasicDetails.Click
      If Me.currentForm IsNot Nothing Then

         Dim isFormEmpty As Boolean
         If dicFormID_UploadCount.ContainsKey(currentForm.ID) Then
            isFormEmpty = dicFormID_UploadCount(currentForm.ID) = 0
         Else
            Dim lstTempIDs As New List(Of AutoFormV2)
            lstTempIDs.Add(currentForm)

            Dim uploadedCount As Integer = ServiceClient.GetFormUploadedCountV2(currentForm)
            isFormEmpty = uploadedCount = 0
            ' Add cannot fail on a duplicate key because ContainsKey was checked above.
            dicFormID_UploadCount.Add(currentForm.ID, uploadedCount)
         End If

         Dim frm As New frmAddEditFormBasicDetails(currentForm, existingForms, existingFormNames, isFormEmpty)
         ' Exceptions from the dialog or from the reload are discarded.
         Try
            frm.ShowDialog()
            If frm.isDirty Then
               If frm.returnedForm IsNot Nothing Then
                  LoadFormsFromServer(frm.returnedForm.DisplayName)
               Else
                  LoadFormsFromServer(currentForm.DisplayName)
               End If
            End If
         Catch ex As Exception

         End Try
      End If

   End Sub


   Private Sub mnuEditFormStyle_Click(sender As Object, e As EventArgs) Handles mnuEditFormStyle.Click
      Dim frm As New frmEditStyle(currentForm)
      ' The list reloads when the dialog returns Cancel; any other result leaves it as it is.
      If frm.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
         LoadFormsFromServer(currentForm.DisplayName)
      End If
   End Sub

   Private Sub mnuPagesAndGroups_Click(sender As Object, e As EventArgs) Handles mnuPagesAndGroups.Click
      Dim frm As New frmPagesAndGroups(currentForm)
      frm.ShowDialog()
   End Sub

   Private Sub mnuSync_Click(sender As Object, e As EventArgs) Handles mnuSync.Click

      If Not UserRoles.isAdministrator(ACTAPPL) Then
         MessageBox.Show("Sorry. You need to be an administrator of the database!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         Dim frm As New Fenmelix.ACTExpo.Forms.frmSyncOptions(ACTAPPL, ThisAddon)

         If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Check if the database selection has changed
            Dim GUIDString As String = ApplicationKey.GetValue(ACTFunctions.GetCoreDatabaseName(ACTAPPL), ACTFunctions.GetCoreDatabaseName(ACTAPPL))

            ' The comparison ignores case. Only a real change adopts the new name and reloads with
            ' no selection preference, so the first item is selected.
            If GUIDString.ToLower <> CoreDatabaseName.ToLower Then
               ' if the database is changed, we used the new one and we reload all the forms
               CoreDatabaseName = GUIDString
               LoadFormsFromServer("")
            End If

         End If
      End If
   End Sub

   ''' <summary>
   ''' Returns True only when the form is private and another private form in the drop-down has
   ''' UseCredentialFrom equal to this form's ID. For example, when form 5 is private and a private
   ''' form has UseCredentialFrom 5, the result is True. A non-private form returns False without
   ''' scanning, and series are skipped.
   ''' </summary>
   Private Function IsFormPrivateAndItsCredentialsAreUsedByOthers(form As AutoFormV2) As Boolean

      If form.isPrivateAccess Then
         For Each item In cboForms.Items
            If TypeOf item Is AutoFormV2 Then
               Dim tmpform As AutoFormV2 = item
               If tmpform.isPrivateAccess Then
                  If tmpform.UseCredentialFrom = form.ID Then
                     Return True
                  End If
               End If

            End If
         Next
      End If
      Return False

   End Function

   Private Sub mnuInternalEmails_Click(sender As Object, e As EventArgs)
      Dim frmEmail As New frmEmailInternalNotification(Me)
      frmEmail.ShowDialog()
   End Sub

   Private Sub mnuEmailToSubmitter_Click(sender As Object, e As EventArgs) Handles mnuEmailToSubmitter.Click
      ' Only the Pro account type opens the dialog; every other type gets the message.
      If CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Pro Then
         Dim frm As New frmEmailToSubmitter(Me)
         Call frm.ShowDialog()
      Else
         MessageBox.Show("This feature requires a subscription to our Pro plan!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If


   End Sub

   Private Sub mnuInternalEmail_Click(sender As Object, e As EventArgs) Handles mnuInternalEmail.Click
      Dim frmEmail As New frmEmailInternalNotification(Me)
      frmEmail.ShowDialog()
   End Sub

   Private Sub mnuTicketNumber_Click(sender As Object, e As EventArgs) Handles mnuTicketNumber.Click
      If CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Pro Then
         Dim frm As New frmTicketNumber(Me)
         If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' After OK the list reloads and selects the current entry again by display name.
            LoadFormsFromServer(cboForms.SelectedItem.DisplayName)
         End If
      Else
         MessageBox.Show("This feature requires a subscription to our Pro plan!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If

   End Sub

   Private Sub mnuOptinSettings_Click(sender As Object, e As EventArgs) Handles mnuOptinSettings.Click
      Dim frm As New frmOptinSettings(Me)
      If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
         ' The list reloads only on OK and selects the current entry again.
         LoadFormsFromServer(cboForms.SelectedItem.DisplayName)
      End If
   End Sub

   Private Sub mnuValidationSettings_Click(sender As Object, e As EventArgs) Handles mnuValidationSettings.Click
      Dim frm As New frmValidationSettings(Me)
      frm.ShowDialog()
   End Sub

   Private Sub mnuEditLayout_Click(sender As Object, e As EventArgs) Handles mnuEditLayout.Click
      If cboForms.SelectedItem IsNot Nothing Then
         Dim frm As New frmEditLayout(cboForms.SelectedItem)
         frm.ShowDialog()

         ' The layout dialog receives the selected item, but the reload selects by currentForm's
         ' display name.
         If frm.isDirty Then
            LoadFormsFromServer(currentForm.DisplayName)
         End If

      End If
   End Sub

   Private Sub mnuConvert_Click(sender As Object, e As EventArgs) Handles mnuConvert.Click
      ' This local variable shadows the field; it holds forms in the older format from GetForms,
      ' not the V2 list.
      Dim existingForms = ServiceClient.GetForms(Plugin.CustomerUser.APIKey, CoreDatabaseName)

      If existingForms Is Nothing OrElse existingForms.Count = 0 Then
         MessageBox.Show("You don't have any form using an older format.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         Dim frm As New frmConvertFromV1(existingForms, Me)
         If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' After a conversion the list reloads and selects the converted form.
            LoadFormsFromServer(frm.returnedForm.DisplayName)
         End If

      End If

   End Sub

   Private Sub frmMain_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
      ' Holding both Ctrl and Shift while clicking the window's background opens frmTest.
      If My.Computer.Keyboard.ShiftKeyDown AndAlso My.Computer.Keyboard.CtrlKeyDown Then
         Dim frm As New frmTest
         frm.ShowDialog()
      End If
   End Sub

   Private Sub mnuMultipleDatabases_Click(sender As Object, e As EventArgs) Handles mnuMultipleDatabases.Click
      Dim frm As New frmMultipleDatabases
      frm.ShowDialog()

      ' after the multiple databases form has closed, we reload the lists of forms to be sure that the form on the cbo are from the correct database
      If cboForms.SelectedItem IsNot Nothing Then
         LoadFormsFromServer(cboForms.SelectedItem.DisplayName)
      Else
         LoadFormsFromServer(Nothing)
      End If

   End Sub

   Private Sub mnuDownloadGDPR_Click(sender As Object, e As EventArgs) Handles mnuDownloadGDPR.Click
      ' The Contract value is appended to a fixed site address and opened; a Nothing or empty
      ' Contract does nothing, and start failures are ignored.
      If currentGdpr IsNot Nothing AndAlso currentGdpr.Contract <> String.Empty Then
         Try
            Process.Start(String.Format("https://www.formsvendor.example/{0}", currentGdpr.Contract))
         Catch ex As Exception

         End Try
      End If
   End Sub

   Private Sub mnuDeclaration_Click(sender As Object, e As EventArgs) Handles mnuDeclaration.Click
      Dim frm As New frmGDPRDeclaration

      If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
         ' The details are reloaded before the status label is refreshed, so the label reflects
         ' the new declaration.
         EnableDisableDownloadGDPR()
         UpdateToolStripURL()
      End If
   End Sub


   ''' <summary>
   ''' Makes a synchronous service call on the window's thread. It runs once on load and again after
   ''' each declaration. The download item is enabled only when details came back with a non-empty
   ''' Contract.
   ''' </summary>
   Private Sub EnableDisableDownloadGDPR()
      ' Activate or deactivate the contract download menu
      currentGdpr = ServiceClient.GetGdprDeclarationDetails(Plugin.CustomerUser)
      If currentGdpr IsNot Nothing AndAlso currentGdpr.Contract <> String.Empty Then
         mnuDownloadGDPR.Enabled = True
      Else
         mnuDownloadGDPR.Enabled = False
      End If
   End Sub

   Private Sub btnGDPRDeclaration_Click(sender As Object, e As EventArgs) Handles btnGDPRDeclaration.Click
      Call mnuDeclaration_Click(Nothing, Nothing)
   End Sub

   Private Sub mnuGoogleAnalytics_Click(sender As Object, e As EventArgs) Handles mnuGoogleAnalytics.Click
      ' The test relies on the enum's order: any account type whose value is at least Basic
      ' passes.
      If CustomerUserStatus.AccountType >= CustomerStatus.TypeOfPaidAccount.Basic Then
         Dim frm As New frmGoogleAnalytics(currentForm)
         frm.ShowDialog()
      Else
         MessageBox.Show("This feature requires a paid subscription!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If
   End Sub

   Private Sub mnuFacebookPixels_Click(sender As Object, e As EventArgs) Handles mnuFacebookPixels.Click
      If CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Pro Then
         Dim frm As New frmfacebookPixels(currentForm)
         frm.ShowDialog()
      Else
         MessageBox.Show("This feature requires a subscription to our Pro plan!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If
   End Sub

   Private Sub mnuSaveAndResumeDetails_Click(sender As Object, e As EventArgs) Handles mnuSaveAndResumeDetails.Click
      If CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Pro Then
         Dim frm As New frmSaveAndResume(currentForm)
         frm.ShowDialog()
      Else
         MessageBox.Show("This feature requires a subscription to our Pro plan!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If
   End Sub

   Private Sub mnuSubscribeAddon_Click(sender As Object, e As EventArgs) Handles mnuSubscribeAddon.Click
      Dim dateExpire As DateTime

      ' An account type of None is refused first; any other account type may register an add-on
      ' code.
      If CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.None Then
         MessageBox.Show("You need to subscribe to a paid plan first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         Dim frm As New frmSubscribeAddon
         If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim ErrorMsg As String = Nothing
            If ServiceClient.RegisterAddonTransactionCode(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, frm.ReturnedTransactionCode, dateExpire, ErrorMsg) Then
               MessageBox.Show(String.Format("Your add-on subscription is active until {0}! Please restart Act!", Format(dateExpire, "Long Date")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
               MessageBox.Show(ErrorMsg, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
         End If
      End If
   End Sub

   Private Sub mnuPaymentSettings_Click(sender As Object, e As EventArgs) Handles mnuPaymentSettings.Click
      ' The add-on is looked up by the code "P". A missing subscription offers the information
      ' page, an expired one shows its expiry date, and any other status opens the settings for
      ' currentForm.
      Dim status As AddonSubscriptionStatus = ServiceClient.GetAddonSubscriptionStatus(Plugin.CustomerUser.APIKey, "P")

      If status.Status = SubscriptionStatusEnum.DoesNotExist Then
         If MessageBox.Show("To use this option, you need to subscription to the Payment Add-on service. Do you want to see more information about this service?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
            Process.Start("http://actaddons.formsvendor.example/addons.aspx")
         End If
      ElseIf status.Status = SubscriptionStatusEnum.Expired Then
         MessageBox.Show("Your Payment Add-on service expired on " + status.ExpiryDate.Value.ToShortDateString(), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         Dim frm As New frmPaymentSettings(Me.currentForm)
         frm.ShowDialog()
      End If
   End Sub

   Private Sub mnuBeyondTrustSettings_Click(sender As Object, e As EventArgs) Handles mnuBeyondTrustSettings.Click
      ' Same flow as mnuPaymentSettings_Click, using the add-on code "B".
      Dim status As AddonSubscriptionStatus = ServiceClient.GetAddonSubscriptionStatus(Plugin.CustomerUser.APIKey, "B")

      If status.Status = SubscriptionStatusEnum.DoesNotExist Then
         If MessageBox.Show("To use this option, you need to subscription to the BeyondTrust Add-on service. Do you want to see more information about this service?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
            Process.Start("http://actaddons.formsvendor.example/addons.aspx")
         End If
      ElseIf status.Status = SubscriptionStatusEnum.Expired Then
         MessageBox.Show("Your BeyondTrust Add-on service expired on " + status.ExpiryDate.Value.ToShortDateString(), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         Dim frm As New frmBeyondTrust(Me.currentForm)
         frm.ShowDialog()
      End If
   End Sub

End Class
