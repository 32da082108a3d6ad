' Imports MailChimp campaign results into ACT! as a modal progress dialog that does its work on a
' background thread. Load reads the campaign's history options and history types, then starts a
' one-shot timer whose tick launches BackgroundWorker1. DoWork first makes sure a campaign custom
' entity exists, then runs four phases in order: sent, hard-bounced and soft-bounced members, then
' subscriber activity. Each phase matches MailChimp e-mails to ACT! contacts and creates or
' updates per-contact result and activity entities, plus histories where enabled. The phases share
' the history flags, history types, the e-mail field and the counters that RunWorkerCompleted
' reports.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Fenmelix.MailChimpConnectII
Imports Fenmelix
Imports Fenmelix.MailChimpConnectII.Lists
Imports Act.Framework
Imports Act.Framework.Contacts


''' <summary>
''' Progress dialog for one campaign; the campaign is given to the constructor, and every other
''' member reads it through _currentCampaign.
''' </summary>
Public Class frmImportCampaignResultsPB
    ''' <summary>
    ''' Campaign whose results are imported; set once in the constructor and read by every phase and
    ''' by CreateHistory.
    ''' </summary>
    Private _currentCampaign As MailChimpConnectII.MailingCampaign
    Dim bOpen As Boolean
    Dim bHard As Boolean
    Dim bSoft As Boolean
    ''' <summary>
    ''' ACT! contact field that holds the e-mail address; taken from the campaign's mailing list in
    ''' Load and used both to find contacts and to fill the EMail column of new results.
    ''' </summary>
    Dim emailField As Act.Framework.ComponentModel.DBFieldDescriptor
    Dim sentField As Act.Framework.ComponentModel.DBFieldDescriptor
    Dim hardField As Act.Framework.ComponentModel.DBFieldDescriptor
    Dim softField As Act.Framework.ComponentModel.DBFieldDescriptor
    Dim openField As Act.Framework.ComponentModel.DBFieldDescriptor
    ''' <summary>
    ''' Per-campaign switches read in Load; a phase creates a history of a kind only when its switch
    ''' is True.
    ''' </summary>
    Dim historySent As Boolean
    Dim historyHard As Boolean
    Dim historySoft As Boolean
    Dim historyOpen As Boolean
    ''' <summary>
    ''' Counted only when a sent member's lookup returns an empty, non-null contact list; the
    ''' completion handler reports it.
    ''' </summary>
    Dim emailNotFoundCount As Integer
    ''' <summary>
    ''' Import counters; sent, hard and soft hold the number of MailChimp members returned for each
    ''' status, and opened is the sum of "open" actions over all subscribers.
    ''' </summary>
    Dim importSoftCount As Integer
    Dim importHardCount As Integer
    Dim importSentCount As Integer
    Dim importOpenedCount As Integer
    Dim importActivityCount As Integer

    ''' <summary>
    ''' Set when a field is missing or a campaign name is too long; it makes the completion handler
    ''' skip both the summary and the success text.
    ''' </summary>
    Public cancelledError As Boolean

    ''' <summary>
    ''' History types resolved in Load from ids stored under the "HistoryTypes" key; a type stays
    ''' Nothing when no ACT! history type has a matching id.
    ''' </summary>
    Dim sentHistoryType As Act.Framework.Histories.HistoryType
    Dim openedHistoryType As Act.Framework.Histories.HistoryType
    Dim hardHistoryType As Act.Framework.Histories.HistoryType
    Dim softHistoryType As Act.Framework.Histories.HistoryType

    ''' <summary>
    ''' One-shot timer that starts the background work a short time after Load.
    ''' </summary>
    Private WithEvents LoadingTimer As System.Windows.Forms.Timer

    Public Sub New(ByVal mc As MailChimpConnectII.MailingCampaign)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _currentCampaign = mc
    End Sub

    ''' <summary>
    ''' Runs on the UI thread before any work starts; reads settings and resolves history types so
    ''' the worker only reads these fields.
    ''' </summary>
    Private Sub frmUpdateCampaignMembers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DoWork writes lbProgress.Text and ProgressBar1.Value directly from the worker thread,
        ' which this setting allows without a cross-thread exception.
        CheckForIllegalCrossThreadCalls = False

        emailField = _currentCampaign.MailingList.EmailField

        'Limit the history imports to the ones chosen when creating the campaign
        historySent = CBool(DBSpecificDataFile.GetKeyValue(_currentCampaign.Id, "HistorySent") = "1")
        historyHard = CBool(DBSpecificDataFile.GetKeyValue(_currentCampaign.Id, "HistoryHard") = "1")
        historySoft = CBool(DBSpecificDataFile.GetKeyValue(_currentCampaign.Id, "HistorySoft") = "1")
        historyOpen = CBool(DBSpecificDataFile.GetKeyValue(_currentCampaign.Id, "HistoryOpen") = "1")

        Dim sentType As String
        Dim hardType As String
        Dim softType As String
        Dim openType As String

        ' Each history type id is read from the settings store with a numeric third argument; the
        ' four ids are then matched against the ACT! history types below.
        sentType = DBSpecificDataFile.GetKeyValue("HistoryTypes", "Sent", 16)
        hardType = DBSpecificDataFile.GetKeyValue("HistoryTypes", "Hard", 63)
        softType = DBSpecificDataFile.GetKeyValue("HistoryTypes", "Soft", 63)
        openType = DBSpecificDataFile.GetKeyValue("HistoryTypes", "Opened", 63)

        ' Each loop stops at the first type whose HistoryTypeId equals the stored id; the
        ' comparison is between the id and a String, so it relies on VB's implicit conversion.
        Dim htypes As Act.Framework.Histories.HistoryType() = ACTAPPL.ActFramework.Histories.GetHistoryTypes(False, False)
        For Each ht In htypes
            If ht.HistoryTypeId = sentType Then
                sentHistoryType = ht
                Exit For
            End If
        Next
        For Each ht In htypes
            If ht.HistoryTypeId = hardType Then
                hardHistoryType = ht
                Exit For
            End If
        Next
        For Each ht In htypes
            If ht.HistoryTypeId = softType Then
                softHistoryType = ht
                Exit For
            End If
        Next

        For Each ht In htypes
            If ht.HistoryTypeId = openType Then
                openedHistoryType = ht
                Exit For
            End If
        Next


        ' The Load handler finishes and the form appears before the first tick fires after 500 ms,
        ' so the import starts with the dialog already displayed.
        LoadingTimer = New System.Windows.Forms.Timer
        With LoadingTimer
            .Interval = 500
            .Enabled = True
            AddHandler .Tick, AddressOf LoadingTimer_Tick
        End With
    End Sub

    ''' <summary>
    ''' Runs once: the timer is disabled before the worker is started, so later ticks never launch a
    ''' second RunWorkerAsync.
    ''' </summary>
    Private Sub LoadingTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim objTimer As Timer
        objTimer = CType(sender, Timer)

        ' Disable the Timer.
        objTimer.Enabled = False

        ' Start the background worker thread
        BackgroundWorker1.RunWorkerAsync()

        Me.Cursor = Cursors.WaitCursor
        ' Enables CancelAsync from btnCancel; CancellationPending is only polled inside DoWork,
        ' between members and between phases.
        BackgroundWorker1.WorkerSupportsCancellation = True
    End Sub

    ''' <summary>
    ''' Worker-thread entry point; failures inside the phases are mostly caught and logged per
    ''' record, so one bad contact does not end the run.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        lbProgress.Text = "Communicating with MailChimp Servers"

        'First, make sure a campaign entity exists
        Dim f As Act.Framework.ComponentModel.DBFieldDescriptor
        ' The campaign entity is looked up by its CampaignId field; if that field cannot be
        ' resolved the custom tables are treated as absent and the whole import is abandoned.
        f = MCCampaignManager.GetFieldDescriptor(MCCampaignEntityManager.CampaignIdField)
        If f IsNot Nothing Then

            Dim array(0) As String
            array(0) = _currentCampaign.Id

            ' Filter with a single value: the custom entity whose CampaignId equals this
            ' campaign's id.
            Dim inFilter As Act.Framework.InFilterCriteria = New Act.Framework.InFilterCriteria(f, array)
            Dim arrFilters As Act.Framework.IFilterCriteria() = New Act.Framework.IFilterCriteria(0) {inFilter}
            Dim customEntities As CustomEntities.CustomEntityList(Of MCCampaign) = MCCampaignManager.Manager.GetCustomEntities(Nothing, arrFilters)
            ' No entity exists yet for this campaign, so one is created and owned by the current
            ' user's contact.
            If customEntities.Count = 0 Then
                TraceLog.Write(String.Format("Campaign '{0}' not found.", _currentCampaign.Name))

                Dim s As MCCampaign
                s = MCCampaignManager.Manager.CreateCustomEntity()

                s.Manager = MCCampaignManager
                Try
                    ' The new entity is saved once before its fields are filled and again after;
                    ' each save's exception is only logged, so a failure does not stop the import.
                    s.Update()
                Catch ex As Exception
                    TraceLog.Write(String.Format("Error adding campaign1: {0}", ex.Message))
                End Try
                s.CampaignID = _currentCampaign.Id
                s.Name = _currentCampaign.Name
                ' SentTime is a nullable date read with .Value, so this branch expects the
                ' campaign to have been sent.
                s.CampaignDate = _currentCampaign.SentTime.Value
                s.ListID = _currentCampaign.MailingList.Id

                'CurrentUser will be the owner of the custom entity if not existing contact selected.   
                s.SetContacts(ACTAPPL.ActFramework.Contacts.GetContactAsContactList(ACTAPPL.ActFramework.CurrentUser.Contact))

                Try
                    s.Update()
                Catch ex As Exception
                    TraceLog.Write(String.Format("Error adding campaign2: {0}", ex.Message))
                End Try
            Else
                Try
                    TraceLog.Write(String.Format("Campaign '{0}' found: {1}", _currentCampaign.Name, _currentCampaign.Id))
                Catch ex As Exception

                End Try
            End If
        Else
            ' The MessageBox is shown from the worker thread; cancelledError makes
            ' RunWorkerCompleted close the dialog without a summary.
            MessageBox.Show("Unable to get the CampaignID field from the MailChimp custom table. Make sure you add the MailChimp custom tables first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cancelledError = True
            Exit Sub
        End If

        ' Phases run in fixed order; cancellation is checked between them, so a cancel stops the
        ' import before the next phase starts.
        ImportSentResults()
        If BackgroundWorker1.CancellationPending Then
            Exit Sub
        End If
        ImportHardResults()
        If BackgroundWorker1.CancellationPending Then
            Exit Sub
        End If
        ImportSoftResults()
        If BackgroundWorker1.CancellationPending Then
            Exit Sub
        End If
        ImportMemberActivities()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork returns, whether it finished, was cancelled or exited
    ''' early.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Me.Cursor = Cursors.Default

        If Not cancelledError Then
            ' Some sent addresses had no ACT! contact: the results are reported as imported for
            ' the matched contacts, and the count goes to the failure message that opens the log.
            If emailNotFoundCount > 0 Then
                Me.lbProgress.Text = "Campaign results imported successfully for the contacts already in ACT!"
                Dim strMessage As String
                ' Example: emailNotFoundCount = 1 gives "1 e-mail could not be found"; 3 gives "3
                ' e-mails could not be found".
                strMessage = String.Format("{0} e-mail{1} could not be found in ACT!", emailNotFoundCount, IIf(emailNotFoundCount > 1, "s", ""))
                DisplayFailureMessageOpenLog(strMessage)
            Else
                Me.lbProgress.Text = "All campaign results imported successfully."
            End If
            Dim strSummary As String
            ' The summary uses the per-status member counts from MailChimp, not the number of ACT!
            ' records written, so a member that matched no contact is still counted.
            strSummary = String.Format("Current Summary of the Campaign:{0}E-mail Sent: {1}{0}Opened: {2}{0}Hard Bounced: {3}{0}Soft Bounced: {4}", vbCrLf, importSentCount, importOpenedCount, importHardCount, importSoftCount)
            MessageBox.Show(strSummary)
        End If
        ' Setting DialogResult closes the modal dialog, even after a cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub


    ''' <summary>
    ''' Behaviour depends on the button caption: "Cancel" requests cancellation of the worker,
    ''' "Close" closes the dialog; any other caption does nothing beyond resetting the cursor.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Cursor = Cursors.Default
        If btnCancel.Text = "Cancel" Then
            BackgroundWorker1.CancelAsync()
        ElseIf btnCancel.Text = "Close" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Builds and saves one ACT! history for contact c and returns False only when saving throws;
    ''' mcp is not read, the campaign comes from _currentCampaign.
    ''' </summary>
    Private Function CreateHistory(ByVal mcp As MailingCampaign, ByVal c As Contacts.Contact, ByVal t As MailingCampaignMember.StatusType, ByVal Opened As Boolean, Optional ByVal timestamp As Date? = Nothing) As Boolean
        Dim success As Boolean = True

        Dim h As Act.Framework.Histories.History
        h = ACTAPPL.ActFramework.Histories.CreateHistory

        ' An open takes priority over the status t when an opened history type exists; otherwise
        ' the status picks the sent, hard or soft type and Regarding text.
        If Opened AndAlso openedHistoryType IsNot Nothing Then
            h.HistoryType = openedHistoryType
            h.Regarding = String.Format("MailChimp Campaign: {0} - Status: opened", _currentCampaign.Name)
        Else
            ' A status other than sent, hard or soft leaves the history type and Regarding unset
            ' before the save.
            Select Case t
                Case MailingCampaignMember.StatusType.sent
                    h.HistoryType = sentHistoryType
                    h.Regarding = String.Format("MailChimp Campaign: {0} - Status: sent", _currentCampaign.Name)
                Case MailingCampaignMember.StatusType.hard
                    h.HistoryType = hardHistoryType
                    h.Regarding = String.Format("MailChimp Campaign: {0} - Status: hard bounce", _currentCampaign.Name)
                Case MailingCampaignMember.StatusType.soft
                    h.HistoryType = softHistoryType
                    h.Regarding = String.Format("MailChimp Campaign: {0} - Status: soft bounce", _currentCampaign.Name)
            End Select
        End If

        h.ContactList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(c)
        ' Without a timestamp the history is dated at the campaign's send time; with one, start
        ' and end are both that moment.
        If Not timestamp.HasValue Then
            h.StartTime = _currentCampaign.SentTime.Value
            h.EndTime = _currentCampaign.SentTime.Value
        Else
            h.StartTime = timestamp.Value
            h.EndTime = timestamp.Value
        End If
        h.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
        Try
            h.Update()
        Catch ex As Exception
            success = False
        End Try
        CreateHistory = success
    End Function


    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Creates or updates a result entity for every ACT! contact that matches a sent member, and
    ''' optionally a "sent" history per contact.
    ''' </summary>
    Private Sub ImportSentResults()

        lbProgress.Text = "Retrieving sent emails"

        Dim sentMembers As List(Of MailChimpConnectII.MailingCampaignMember)
        ' The campaign members are fetched with the label and progress bar passed in, so the fetch
        ' can report its own progress before this loop takes over the bar.
        sentMembers = _currentCampaign.GetCampaignMembers(MailingCampaignMember.StatusType.sent, lbProgress, ProgressBar1)
        If sentMembers.Count > 0 Then
            importSentCount = sentMembers.Count
            For i = 0 To sentMembers.Count - 1
                Dim m As MailChimpConnectII.MailingCampaignMember = sentMembers(i)
                Dim arrACTContacts As Contacts.ContactList
                ' One MailChimp address can match several ACT! contacts; each match gets its own
                ' result and history.
                arrACTContacts = m.GetACTContacts(ACTAPPL, emailField)
                If arrACTContacts IsNot Nothing Then
                    If arrACTContacts.Count > 0 Then
                        For Each c As Contacts.Contact In arrACTContacts


                            Dim crl As CustomEntities.CustomEntityList(Of MCResult)
                            ' Existing results for this contact and campaign decide the path: none
                            ' means create a new result, otherwise update those found.
                            crl = MCResultManager.GetCampaignResultList(c, _currentCampaign.Id)
                            If crl IsNot Nothing AndAlso crl.Count = 0 Then
                                Try
                                    ' The outer Try covers the whole creation of one result; any
                                    ' uncaught error shows a message with the contact's e-mail and
                                    ' leaves the contact loop for this member only.
                                    Dim sentResult As MCResult = MCResultManager.Manager.CreateCustomEntity()
                                    sentResult.Manager = MCResultManager
                                    Try
                                        ' First save of the empty entity; its failure is ignored
                                        ' and the fields are set and saved again below.
                                        sentResult.Update()
                                    Catch ex As Exception
                                    End Try

                                    If historySent Then
                                        ' The outcome of the history save is stored on the result,
                                        ' so a later run's update path can retry contacts whose
                                        ' history failed.
                                        If CreateHistory(_currentCampaign, c, MailingCampaignMember.StatusType.sent, False) Then
                                            sentResult.HistorySentCreated = True
                                            Try
                                                TraceLog.Write("History Sent successfully created for " & m.MemberInfo.Email)
                                            Catch ex As Exception

                                            End Try

                                        Else
                                            sentResult.HistorySentCreated = False
                                            Try
                                                TraceLog.Write("Unable to create History Sent for " & m.MemberInfo.Email)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                    End If

                                    sentResult.CampaignId = _currentCampaign.Id
                                    ' Setting the name can throw when it is longer than the
                                    ' CampaignName column allows.
                                    Try
                                        sentResult.CampaignName = _currentCampaign.Name
                                    Catch ex As Exception
                                        'Exceeding field size
                                        Dim myField As Act.Framework.ComponentModel.DBFieldDescriptor

                                        myField = MCResultManager.GetFieldDescriptor(MCResultEntityManager.CampaignNameField)
                                        If myField IsNot Nothing Then
                                            ' The column's StringSizeAttribute is inspected: when
                                            ' its size is not 100 and the error mentions "greater
                                            ' than 50", the user is told to apply the name fix and
                                            ' the import is flagged as failed.
                                            For Each attribute As Object In myField.Attributes
                                                If TypeOf (attribute) Is Act.Framework.MutableEntities.StringSizeAttribute Then

                                                    Dim ssa As Act.Framework.MutableEntities.StringSizeAttribute
                                                    ssa = CType(attribute, Act.Framework.MutableEntities.StringSizeAttribute)
                                                    If ssa.Size <> 100 Then
                                                        If ex.Message.Contains("greater than 50") Then
                                                            MessageBox.Show("Your campaign name is greater than 50 characters long. Please apply the Campaign Name Fix under the add-on Options menu and try again.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                            cancelledError = True
                                                            ' Exit Sub ends only this phase; DoWork checks
                                                            ' CancellationPending, not cancelledError, so the
                                                            ' hard, soft and activity phases still run while the
                                                            ' summary is suppressed.
                                                            Exit Sub
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If


                                    End Try
                                    sentResult.ListId = _currentCampaign.MailingList.Id
                                    sentResult.CampaignDate = _currentCampaign.SentTime
                                    sentResult.EMail = emailField.GetValue(c)
                                    sentResult.EMailSent = True
                                    sentResult.EmailSoftBounced = False
                                    sentResult.EmailHardBounced = False
                                    ' Opens start at zero here; ImportMemberActivities later
                                    ' overwrites EmailOpenedCount from the subscriber activity.
                                    sentResult.EmailOpenedCount = 0 'No opens at the moment of the sent, until the contacts real click, then it will be their activities

                                    ' The result is linked only to the contact it was created for.
                                    sentResult.SetContacts(ACTAPPL.ActFramework.Contacts.GetContactAsContactList(c))

                                    Try
                                        sentResult.Update()
                                    Catch ex As Exception
                                        MsgBox(ex.Message & "3")
                                    End Try
                                Catch ex As Exception
                                    MessageBox.Show(ex.Message & vbCrLf & emailField.GetValue(c), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit For
                                End Try

                            Else
                                ' Every result found for this contact and campaign is marked as
                                ' sent and unbounced, overwriting any earlier bounce flags on it.
                                For Each cr As MCResult In crl
                                    cr.Manager = MCResultManager
                                    If historySent Then
                                        ' HistorySentCreated keeps the sent history from being
                                        ' created twice across repeated imports.
                                        If Not cr.HistorySentCreated Then
                                            If CreateHistory(_currentCampaign, c, MailingCampaignMember.StatusType.sent, False) Then
                                                cr.HistorySentCreated = True
                                                Try
                                                    TraceLog.Write("History Sent successfully created for " & m.MemberInfo.Email)
                                                Catch ex As Exception

                                                End Try
                                            Else
                                                cr.HistorySentCreated = False
                                                Try
                                                    TraceLog.Write("Unable to create History Sent for " & m.MemberInfo.Email)
                                                Catch ex As Exception

                                                End Try
                                            End If
                                        Else
                                            Try
                                                TraceLog.Write("History Sent already exists for " & m.MemberInfo.Email)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                    End If
                                    cr.EMailSent = True
                                    cr.EmailSoftBounced = False
                                    cr.EmailHardBounced = False
                                    ' Unlike the creation path, this save is not wrapped, so its
                                    ' exception propagates out of the phase.
                                    cr.Update()
                                Next
                            End If

                        Next
                    Else
                        TraceLog.Write(String.Format("No corresponding contact found for the '{0}' email from the '{1}' list.", m.MemberInfo.Email, _currentCampaign.MailingList.Name))
                        emailNotFoundCount += 1
                    End If
                End If
                ' Percentage of members handled; the Double result is rounded into the bar, e.g. i
                ' = 0 of 3 members gives 33.33, shown as 33.
                ProgressBar1.Value = 100 * (i + 1) / sentMembers.Count
                Dim plural As String
                If (i + 1) > 1 Then
                    plural = "s"
                Else
                    plural = ""
                End If
                ' Example: after the second of five members the label reads "2 emails sent treated
                ' out of 5."
                Me.lbProgress.Text = String.Format("{0} email{1} sent treated out of {2}.", i + 1, plural, sentMembers.Count)
                ' Cancellation is checked after each member, so the member in progress is always
                ' finished before the loop stops.
                If BackgroundWorker1.CancellationPending Then
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the sent phase for hard-bounced members; new results are marked hard-bounced
    ''' and not sent.
    ''' </summary>
    Private Sub ImportHardResults()

        lbProgress.Text = "Retrieving hard-bounced emails"

        Dim hardMembers As List(Of MailChimpConnectII.MailingCampaignMember)
        hardMembers = _currentCampaign.GetCampaignMembers(MailingCampaignMember.StatusType.hard, lbProgress, ProgressBar1)
        If hardMembers.Count > 0 Then
            importHardCount = hardMembers.Count
            For i = 0 To hardMembers.Count - 1
                Dim m As MailChimpConnectII.MailingCampaignMember = hardMembers(i)
                Dim arrACTContacts As Contacts.ContactList
                arrACTContacts = m.GetACTContacts(ACTAPPL, emailField)
                If arrACTContacts IsNot Nothing Then
                    If arrACTContacts.Count > 0 Then
                        For Each c As Contacts.Contact In arrACTContacts
                            Dim crl As CustomEntities.CustomEntityList(Of MCResult)
                            crl = MCResultManager.GetCampaignResultList(c, _currentCampaign.Id)
                            ' New hard-bounce result: saved empty, filled, saved again, then saved
                            ' a third time when the hard history outcome is recorded.
                            If crl IsNot Nothing AndAlso crl.Count = 0 Then
                                'Add a new result
                                Dim hardResult As MCResult = MCResultManager.Manager.CreateCustomEntity()
                                hardResult.Manager = MCResultManager
                                Try
                                    hardResult.Update()
                                Catch ex As Exception
                                End Try
                                hardResult.CampaignId = _currentCampaign.Id
                                hardResult.CampaignName = _currentCampaign.Name
                                hardResult.ListId = _currentCampaign.MailingList.Id
                                hardResult.CampaignDate = _currentCampaign.SentTime
                                hardResult.EMail = emailField.GetValue(c)
                                hardResult.EMailSent = False
                                hardResult.EmailSoftBounced = False
                                hardResult.EmailHardBounced = True
                                hardResult.EmailOpenedCount = 0 'No opens at the moment of the sent, until the contacts real click, then it will be their activities
                                ' The new result is linked to every contact that matched this
                                ' address, not only to c.
                                hardResult.SetContacts(arrACTContacts)
                                Try
                                    hardResult.Update()
                                Catch ex As Exception
                                End Try
                                If historyHard Then
                                    hardResult.HistoryHardCreated = CreateHistory(_currentCampaign, c, MailingCampaignMember.StatusType.hard, False)
                                    hardResult.Update()
                                End If
                            Else
                                ' Existing results are left unchanged unless the hard history is
                                ' enabled and not yet recorded on them.
                                If historyHard Then
                                    For Each cr As MCResult In crl
                                        cr.Manager = MCResultManager
                                        If Not cr.HistoryHardCreated Then
                                            CreateHistory(_currentCampaign, c, MailingCampaignMember.StatusType.hard, False)
                                            cr.HistoryHardCreated = True
                                            cr.Update()
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
                ProgressBar1.Value = 100 * (i + 1) / hardMembers.Count
                Dim plural As String
                If (i + 1) > 1 Then
                    plural = "s"
                Else
                    plural = ""
                End If
                Me.lbProgress.Text = String.Format("{0} email{1} hard bounced treated out of {2}.", i + 1, plural, hardMembers.Count)
                If BackgroundWorker1.CancellationPending Then
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the hard phase for soft-bounced members; new results are marked soft-bounced
    ''' and not sent.
    ''' </summary>
    Private Sub ImportSoftResults()
        lbProgress.Text = "Retrieving soft-bounced emails"

        Dim softMembers As List(Of MailChimpConnectII.MailingCampaignMember)
        softMembers = _currentCampaign.GetCampaignMembers(MailingCampaignMember.StatusType.soft, lbProgress, ProgressBar1)
        If softMembers.Count > 0 Then
            importSoftCount = softMembers.Count
            For i = 0 To softMembers.Count - 1
                Dim m As MailChimpConnectII.MailingCampaignMember = softMembers(i)
                Dim arrACTContacts As Contacts.ContactList
                arrACTContacts = m.GetACTContacts(ACTAPPL, emailField)
                If arrACTContacts IsNot Nothing Then
                    If arrACTContacts.Count > 0 Then
                        For Each c As Contacts.Contact In arrACTContacts
                            Dim crl As CustomEntities.CustomEntityList(Of MCResult)
                            crl = MCResultManager.GetCampaignResultList(c, _currentCampaign.Id)
                            ' The soft-bounce result is created, optionally given a history,
                            ' filled and saved once at the end, with no earlier empty save.
                            If crl IsNot Nothing AndAlso crl.Count = 0 Then
                                'Add a new result
                                Dim softResult As MCResult = MCResultManager.Manager.CreateCustomEntity()

                                softResult.Manager = MCResultManager

                                If historySoft Then
                                    CreateHistory(_currentCampaign, c, MailingCampaignMember.StatusType.soft, False)
                                    softResult.HistorySoftCreated = True
                                End If

                                softResult.CampaignId = _currentCampaign.Id
                                softResult.CampaignName = _currentCampaign.Name
                                softResult.ListId = _currentCampaign.MailingList.Id
                                softResult.CampaignDate = _currentCampaign.SentTime
                                softResult.EMail = emailField.GetValue(c)
                                softResult.EMailSent = False
                                softResult.EmailSoftBounced = True
                                softResult.EmailHardBounced = False
                                softResult.EmailOpenedCount = 0 'No opens at the moment of the sent, until the contacts real click, then it will be their activities
                                ' As in the hard phase, the result is linked to all contacts
                                ' matched for this address.
                                softResult.SetContacts(arrACTContacts)
                                softResult.Update()
                            Else
                                If historySoft Then
                                    For Each cr As MCResult In crl
                                        cr.Manager = MCResultManager
                                        If Not cr.HistorySoftCreated Then
                                            CreateHistory(_currentCampaign, c, MailingCampaignMember.StatusType.soft, False)
                                            cr.HistorySoftCreated = True
                                            cr.Update()
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
                ProgressBar1.Value = 100 * (i + 1) / softMembers.Count
                Dim plural As String
                If (i + 1) > 1 Then
                    plural = "s"
                Else
                    plural = ""
                End If
                Me.lbProgress.Text = String.Format("{0} email{1} soft bounced treated out of {2}.", i + 1, plural, softMembers.Count)
                If BackgroundWorker1.CancellationPending Then
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Stores new MailChimp activity items per contact and refreshes open and click counts on that
    ''' contact's results, with an optional opened history.
    ''' </summary>
    Private Sub ImportMemberActivities()
        lbProgress.Text = "Retrieving subscriber activity"

        Dim actDetails As List(Of Lists.MemberActivity) = Nothing
        Try
            ' Any failure fetching the activity is swallowed, leaving actDetails Nothing, so the
            ' phase does nothing.
            actDetails = _currentCampaign.GetSubscriberActivity(Nothing)
        Catch ex As Exception

        End Try

        If actDetails IsNot Nothing Then
            For i = 0 To actDetails.Count - 1
                Dim md As MemberActivity = actDetails(i)
                Dim clicks As Integer = 0
                Dim opens As Integer = 0
                Dim actOpen As MemberActivityItem = Nothing
                ' Counts opens and clicks case-insensitively and keeps the first open in list
                ' order for the history date; actions other than open and click are stored but not
                ' counted.
                For Each a As MemberActivityItem In md.Activity
                    If a.Action.ToLower = "open" Then
                        If actOpen Is Nothing Then actOpen = a
                        opens += 1
                    ElseIf a.Action.ToLower = "click" Then
                        clicks += 1
                    End If
                Next

                importOpenedCount += opens

                Dim arrACTContacts As Contacts.ContactList
                ' Contacts are found by an e-mail lookup here rather than through the member
                ' object used by the other phases.
                arrACTContacts = GetExistingContactListFromEmail(md.Email.Email)
                For Each c As Contacts.Contact In arrACTContacts

                    Dim actSortCriterias As New List(Of Act.Shared.Collections.SortCriteria)
                    ' Existing activity entities for this contact and campaign, sorted by action
                    ' date ascending; only their count is used below.
                    actSortCriterias.Add(New Act.Shared.Collections.SortCriteria(MCActivityManager.GetFieldDescriptor(MailChimpConnectII.MCActivityEntityManager.ActionDateField), System.ComponentModel.ListSortDirection.Ascending))

                    Dim actFilterCriterias As New System.Collections.Generic.List(Of Act.Framework.InFilterCriteria)
                    actFilterCriterias.Add(New Act.Framework.InFilterCriteria(MCActivityManager.GetFieldDescriptor(MailChimpConnectII.MCActivityEntityManager.CampaignIdField), New String() {_currentCampaign.Id}))
                    Dim arrMCCurrentActs As CustomEntities.CustomEntityList(Of MCActivity) = MCActivityManager.Manager.GetCustomSubEntities(c, actSortCriterias.ToArray, actFilterCriterias.ToArray)

                    ' Only items past those already stored are added. Example: 2 stored and 5
                    ' returned creates entities for items 2, 3 and 4; when 5 or more are stored
                    ' the loop does not run.
                    For j = arrMCCurrentActs.Count To md.Activity.Count - 1
                        Dim currentActivity As MemberActivityItem = md.Activity(j)

                        Dim mca As MCActivity
                        mca = MCActivityManager.Manager.CreateCustomEntity
                        mca.Manager = MCActivityManager


                        Try
                            mca.Update()
                        Catch ex As Exception
                        End Try

                        mca.Url = currentActivity.Url
                        mca.Action = currentActivity.Action
                        mca.CampaignID = _currentCampaign.Id
                        Dim d As Nullable(Of Date) = Nothing
                        ' A timestamp that cannot be parsed leaves ActionDate empty instead of
                        ' stopping the import.
                        Try
                            d = Date.Parse(currentActivity.Timestamp)
                        Catch ex As Exception

                        End Try
                        mca.ActionDate = d
                        mca.SetContacts(ACTAPPL.ActFramework.Contacts.GetContactAsContactList(c))
                        mca.Update()
                    Next

                    'Since MC doesn't seem to have delivered the open and click count correctly and history cannot be verified in ACT to know if it was created or not, verify opened count against MCResults
                    Dim mcr As New List(Of Act.Framework.ComparisonFilterCriteria)
                    ' Results for this contact whose CampaignId equals the current campaign's id;
                    ' each gets the freshly counted opens and clicks, replacing earlier values.
                    mcr.Add(New Act.Framework.ComparisonFilterCriteria(MCResultManager.GetFieldDescriptor(MailChimpConnectII.MCResultEntityManager.CampaignIdField), Act.Framework.ComparisonFilterCriteria.Operation.Equal, _currentCampaign.Id))
                    Dim eml As CustomEntities.CustomEntityList(Of MCResult) = MCResultManager.Manager.GetCustomSubEntities(c, Nothing, mcr.ToArray)
                    If eml.Count > 0 Then
                        For Each e As MCResult In eml
                            e.Manager = MCResultManager
                            e.EmailOpenedCount = opens
                            e.ClickCount = clicks
                            If historyOpen Then
                                If Not e.HistoryOpenedCreated Then
                                    'Don't create the history without an action to get the date
                                    If actOpen IsNot Nothing Then
                                        'Create an "Email Message Opened" history for each subsequent e-mail sent and opened
                                        If openedHistoryType IsNot Nothing Then
                                            ' The first open's timestamp is converted to local
                                            ' time before dating the history; the status argument
                                            ' is not used on this path because Opened is True.
                                            e.HistoryOpenedCreated = CreateHistory(_currentCampaign, c, Nothing, True, Date.Parse(actOpen.Timestamp).ToLocalTime)
                                        End If
                                    End If
                                End If
                            End If
                            e.Update()
                        Next
                    End If
                Next


                ' Progress is per subscriber in the activity list, not per activity item.
                ProgressBar1.Value = 100 * (i + 1) / actDetails.Count

                Dim plural As String
                ' Example: 1 gives "1 activity treated", 2 gives "2 activities treated".
                plural = IIf(i + 1 > 1, "ies", "y")
                Me.lbProgress.Text = String.Format("{0} activit{1} treated out of {2}.", i + 1, plural, actDetails.Count)
                If BackgroundWorker1.CancellationPending Then
                    Exit For
                End If
            Next
        Else

        End If
    End Sub

    ''' <summary>
    ''' Returns the ACT! contacts whose e-mail field matches the given address, sorted by e-mail;
    ''' returns Nothing when no lookup criteria can be built.
    ''' </summary>
    Private Function GetExistingContactListFromEmail(ByVal email As String) As Contacts.ContactList
        Dim e_mail As New List(Of String)
        e_mail.Add(email)
        Dim clist As Contacts.ContactList = Nothing

        ' The single address is turned into lookup criteria on emailField, with OR joining the
        ' criteria when more than one is produced.
        Dim criterias As List(Of Act.Framework.Lookups.Criteria) = ACTExpo.Lookups.GetCriteriasFromList(Act.Framework.Lookups.LogicalOperator.Or, emailField, e_mail, Nothing)

        If criterias IsNot Nothing Then
            If criterias.Count > 0 Then
                Dim cl As Act.Framework.Lookups.ContactLookup

                ' LookupContactsReplace runs a contact lookup from these criteria, and the matches
                ' are read back sorted by e-mail ascending.
                cl = ACTAPPL.ActFramework.Lookups.LookupContactsReplace(criterias.ToArray, True, True)
                clist = cl.GetContacts(New Act.Shared.Collections.SortCriteria() {New Act.Shared.Collections.SortCriteria(emailField, System.ComponentModel.ListSortDirection.Ascending)})

            End If
        End If

        Return clist
    End Function
End Class
