' Imports the results of one MailChimp campaign into ACT! and shows progress while it runs. The
' constructor stores the campaign. Load reads the e-mail field mapping, the per-campaign history
' options and the history types, then starts a half-second timer. The timer's tick starts the
' background worker, which finds or creates the campaign's custom-table entry and then runs four
' passes: sent, hard bounced, soft bounced and opened. Each pass maps MailChimp members to ACT!
' contacts by e-mail and writes result records and histories. ProgressChanged and
' RunWorkerCompleted update the form, and the Cancel button either requests cancellation or closes
' the form.
Imports Fenmelix.MailChimpConnect
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Histories
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Act.Shared
Imports Windows = System.Windows

Public Class frmImportCampaignResultsPB

    ''' <summary>
    ''' The campaign being imported. The constructor sets it, and Load, DoWork and the status
    ''' messages all read from it.
    ''' </summary>
    Private _curCampaign As MailingCampaign

    ''' <summary>
    ''' The campaign must be passed in here, because Load dereferences its MailingList and ID
    ''' straight away.
    ''' </summary>
    Sub New(ByVal mc As Fenmelix.MailChimpConnect.MailingCampaign)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._curCampaign = mc
    End Sub
    Private bOpen As Boolean
    Private bHard As Boolean
    Private bSoft As Boolean
    Private fEmail As DBFieldDescriptor
    Private fSent As DBFieldDescriptor
    Private fHard As DBFieldDescriptor
    Private fSoft As DBFieldDescriptor
    Private fOpen As DBFieldDescriptor
    ''' <summary>
    ''' These flags decide whether each pass writes an ACT! history. A flag is True only when the
    ''' stored option is exactly "1".
    ''' </summary>
    Dim bHistorySent As Boolean
    Dim bHistoryHard As Boolean
    Dim bHistorySoft As Boolean
    Dim bHistoryOpen As Boolean
    ''' <summary>
    ''' DoWork sets this when it ends early because a prerequisite or the campaign name check
    ''' failed. That exit does not set e.Cancel, so RunWorkerCompleted uses this flag to return a
    ''' Cancel dialog result.
    ''' </summary>
    Public CancelledError As Boolean

    ''' <summary>
    ''' Counts sent-list members whose address matched no ACT! contact. Only the sent pass adds to
    ''' it, and only when the lookup returns an empty list rather than Nothing.
    ''' </summary>
    Private EmailNotFound As Integer

    ''' <summary>
    ''' A one-shot delay, so the import starts after Load has finished rather than inside it.
    ''' </summary>
    Private WithEvents LoadingTimer As System.Windows.Forms.Timer

    Private Sub frmUpdateCampaignMembers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The cross-thread check is turned off. DoWork passes its progress text through
        ' ReportProgress, so lbProgress.Text is only set on the UI thread.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Get ACT! email field
        Dim sFieldEmail As String = DBSpecificDataFile.GetKeyValue(Me._curCampaign.MailingList.ID, "EMAIL")
        ' The e-mail field name is mapped per mailing list. Any lookup exception is swallowed, so
        ' every failure ends up in the Nothing check below.
        Try
            Me.fEmail = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(sFieldEmail)
        Catch ex As Exception

        End Try

        ' Returning here comes before the timer is created, so the background import never starts
        ' for an unmapped list.
        If Me.fEmail Is Nothing Then
            System.Windows.Forms.MessageBox.Show("Unable to retrieve the ACT! Email field. Check your field mapping for this list (under Options>Field Maps...).", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If

        '' Get the check boxes status (which history to create)
        Me.bHistorySent = (DBSpecificDataFile.GetKeyValue(_curCampaign.ID, "HistorySent") = "1")
        Me.bHistoryHard = (DBSpecificDataFile.GetKeyValue(_curCampaign.ID, "HistoryHard") = "1")
        Me.bHistorySoft = (DBSpecificDataFile.GetKeyValue(_curCampaign.ID, "HistorySoft") = "1")
        Me.bHistoryOpen = (DBSpecificDataFile.GetKeyValue(_curCampaign.ID, "HistoryOpen") = "1")

        '' get history types
        Dim sSentHistoryCodeType As String = DBSpecificDataFile.GetKeyValue("HistoryTypes", "Sent", CStr(16))
        Dim sHardHistoryCodeType As String = DBSpecificDataFile.GetKeyValue("HistoryTypes", "Hard", CStr(63))
        Dim sSoftHistoryCodeType As String = DBSpecificDataFile.GetKeyValue("HistoryTypes", "Soft", CStr(63))
        Dim sOpenedHistoryCodeType As String = DBSpecificDataFile.GetKeyValue("HistoryTypes", "Opened", CStr(63))
        ' Each loop takes the first history type whose HistoryTypeId equals the stored setting. If
        ' none matches, the field stays Nothing and CreateHistory falls back to a type looked up
        ' by name.
        Dim histTypes() As HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryTypes(False, False)
        For Each hs As HistoryType In histTypes
            If hs.HistoryTypeId = sSentHistoryCodeType Then
                SentHistoryType = hs
                Exit For
            End If
        Next
        For Each hs As HistoryType In histTypes
            If hs.HistoryTypeId = sHardHistoryCodeType Then
                HardHistoryType = hs
                Exit For
            End If
        Next
        For Each hs As HistoryType In histTypes
            If hs.HistoryTypeId = sSoftHistoryCodeType Then
                SoftHistoryType = hs
                Exit For
            End If
        Next
        For Each hs As HistoryType In histTypes
            If hs.HistoryTypeId = sOpenedHistoryCodeType Then
                OpenedHistoryType = hs
                Exit For
            End If
        Next

        ' The interval is 500 ms. The handler is attached here with AddHandler rather than a
        ' Handles clause, so it is wired exactly once.
        Me.LoadingTimer = New System.Windows.Forms.Timer
        Me.LoadingTimer.Interval = 500
        Me.LoadingTimer.Enabled = True
        AddHandler Me.LoadingTimer.Tick, AddressOf LoadingTimer_Tick

    End Sub

    Private Sub LoadingTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The timer is disabled on its first tick, so the worker is started only once. A second
        ' RunWorkerAsync on a busy worker would throw.
        DirectCast(sender, System.Windows.Forms.Timer).Enabled = False
        BackgroundWorker1.RunWorkerAsync()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The Cancel button calls CancelAsync, which needs this set to True.
        BackgroundWorker1.WorkerSupportsCancellation = True

    End Sub

    ''' <summary>
    ''' These hold the number of members MailChimp returned for each status, not the number of
    ''' records written. Passes that never run leave them at 0 in the final summary.
    ''' </summary>
    Private ImportSoftCount As Integer
    Private ImportHardCount As Integer
    Private ImportSentCount As Integer
    Private ImportOpenedCount As Integer
    ''' <summary>
    ''' These are resolved in Load. Nothing means use the name-based fallback in CreateHistory.
    ''' </summary>
    Private SentHistoryType As HistoryType
    Private OpenedHistoryType As HistoryType
    Private HardHistoryType As HistoryType
    Private SoftHistoryType As HistoryType


    ''' <summary>
    ''' Runs on the worker thread in four passes: sent, hard bounced, soft bounced, opened. Only
    ''' the first three create result records. A cancel request ends the import after the
    ''' current member, so the later passes do not start.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        ' The first progress report is at 0% with a fixed text, shown while the member list is
        ' fetched from the server.
        Me.BackgroundWorker1.ReportProgress(0, "Communicating with MailChimp Server")

        ' Get the sent campaign members
        Dim mcmList As List(Of MailingCampaignMember) = Me._curCampaign.GetCampaignMembers(MailingCampaignMember.StatusType.Sent)

        '' Get or create the custom table entry
        '' CampaignID field
        Dim fCampaignID As DBFieldDescriptor = CustomTables.GetExistingFieldDescriptor(MCCampaigns.CampaignIDField, CustomTables.TableType.Campaigns)
        ' There is one campaign entry per campaign ID. It is looked up with an IN filter holding
        ' the single ID, so a rerun finds the existing entry and creates no duplicate.
        If Not fCampaignID Is Nothing Then
            Dim aCampaignID() As String = {Me._curCampaign.ID}
            Dim filters(0) As InFilterCriteria
            filters(0) = New InFilterCriteria(fCampaignID, aCampaignID)

            Dim myIndexedIds As CustomEntityList(Of MCCampaigns) = MCCampaignManager.GetCustomEntities(Nothing, filters)
            If myIndexedIds.Count = 0 Then
                ' The new entry is saved once while empty and again after its fields and contact
                ' are set. Errors from either save are only written to the trace log, so the
                ' import continues.
                Dim d As MCCampaigns = MCCampaignManager.CreateCustomEntity()
                Try
                    d.Update()
                Catch ex As Exception
                    TraceLog.Write(String.Format("Error frmImportContactsPB(1): {0}", ex.Message))
                End Try
                d.CampaignID = Me._curCampaign.ID
                d.Name = Me._curCampaign.Name
                d.CampaignDate = Me._curCampaign.SentTime
                d.ListID = Me._curCampaign.MailingList.ID

                ' The campaign entry is linked to the current user's own contact, not to the
                ' campaign members.
                d.SetContacts(ACTAPPL.ActFramework.Contacts.GetContactAsContactList(ACTAPPL.ActFramework.CurrentUser.Contact))

                Try
                    d.Update()
                Catch ex As Exception
                    TraceLog.Write(String.Format("Error frmImportContactsPB(2): {0}", ex.Message))
                End Try
            End If
        Else
            System.Windows.Forms.MessageBox.Show("Unable to get the CampaignID field from the MailChimp custom table. Make sure you add the MailChimp custom tables first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.CancelledError = True
            Exit Sub
        End If

        '' Get the sub entity manager for the MCResults entity
        Dim mgr As Act.Framework.CustomEntities.CustomSubEntityManager(Of MCResults) = Nothing
        ' Any exception from the lookup is swallowed, so a missing sub-entity always reaches the
        ' Nothing check and ends the import with a message.
        Try
            mgr = ACTAPPL.ActFramework.CustomEntities.GetSubEntityManager(Of MCResults)(MCResultsCustomEntity)
        Catch ex As Exception

        End Try

        If mgr Is Nothing Then
            System.Windows.Forms.MessageBox.Show("Unable to get the MailChimp results sub entity manager.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.CancelledError = True
            Exit Sub
        End If

        '' SENT EMAILS
        If mcmList.Count > 0 Then
            ' This count is the size of the sent list, taken before any member is matched.
            Me.ImportSentCount = mcmList.Count
            For idx As Integer = 0 To mcmList.Count - 1
                Dim mcm As MailingCampaignMember = mcmList(idx)
                ' Finds the ACT! contacts whose mapped e-mail field holds this member's address.
                ' One address can match several contacts, and each one is handled separately
                ' below.
                Dim cl As Act.Framework.Contacts.ContactList = mcm.GetACTContacts(ACTAPPL, fEmail)
                If Not cl Is Nothing Then
                    If cl.Count > 0 Then
                        For Each cont As Act.Framework.Contacts.Contact In cl
                            Dim mcrList As CustomEntityList(Of MCResults) = MCResults.GetCampaignResults(cont, Me._curCampaign)
                            ' A result record is created only when none exists yet for this
                            ' contact and campaign, so reruns update records instead of adding new
                            ' ones.
                            If Not mcrList Is Nothing AndAlso mcrList.Count = 0 Then
                                Try
                                    Dim mcr As MCResults = mgr.CreateCustomEntity

                                    '-- Update
                                    Try
                                        ' The empty record is saved before its fields are filled.
                                        ' A failure shows a message box but does not stop the rest
                                        ' of the record.
                                        mcr.Update()

                                    Catch ex As Exception
                                        '' bug bypass
                                        MsgBox(ex.Message & " 2")
                                    End Try

                                    '-- create a sent history 
                                    If bHistorySent Then
                                        ' If CreateHistory throws, the outer Catch handles it.
                                        ' HistorySentCreated then stays unset, and the rest of
                                        ' this member's contacts are skipped.
                                        Me.CreateHistory(Me._curCampaign, cont, MailingCampaignMember.StatusType.Sent, False)
                                        mcr.HistorySentCreated = True
                                    End If

                                    mcr.CampaignID = Me._curCampaign.ID
                                    ' Only a name-length error is turned into a stop. It must
                                    ' mention "greater than 50" while the field size is not 100.
                                    ' In that case the whole import ends, and the later passes are
                                    ' skipped. Any other error here is swallowed, and the record
                                    ' is saved without a name.
                                    Try
                                        mcr.CampaignName = Me._curCampaign.Name
                                    Catch ex As Exception        '' fix for campaign name with length > 50
                                        '' then check if the campaign name field has a size other than 100 and notify user
                                        Dim dcName As DBFieldDescriptor = CustomTables.GetExistingFieldDescriptor(MCResults.CampaignNameField, CustomTables.TableType.Results)
                                        If Not dcName Is Nothing Then
                                            For Each att As Object In dcName.Attributes
                                                If TypeOf att Is Act.Framework.MutableEntities.StringSizeAttribute Then
                                                    If DirectCast(att, Act.Framework.MutableEntities.StringSizeAttribute).Size <> 100 Then
                                                        If ex.Message.Contains("greater than 50") Then
                                                            MessageBox.Show("Your campaign name is greater than 50 characters long. Please apply the Campaign Name Fix under the add-on Options menu and try again.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                            CancelledError = True
                                                            Exit Sub
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End Try

                                    mcr.ListID = Me._curCampaign.MailingList.ID
                                    mcr.CampaignDate = Me._curCampaign.SentTime
                                    ' The address stored is the contact's own field value, read
                                    ' through the mapped field descriptor.
                                    mcr.Email = Me.fEmail.GetValue(cont)
                                    mcr.EmailSent = True
                                    mcr.EmailSoftBounced = False
                                    mcr.EmailHardBounced = False
                                    mcr.EmailOpenedCount = 0
                                    ' In this pass the record is linked only to the current
                                    ' contact. The bounce passes below link it to every contact
                                    ' that matched the address.
                                    mcr.SetContacts(ACTAPPL.ActFramework.Contacts.GetContactAsContactList(cont))
                                    Try
                                        mcr.Update()
                                    Catch ex As Exception
                                        '' bug bypass
                                        MsgBox(ex.Message & "3")
                                    End Try
                                Catch ex As Exception
                                    ' Any unhandled error shows the message with the contact's
                                    ' address. Exit For leaves the loop over this member's
                                    ' contacts, then progress is reported and the next member
                                    ' starts.
                                    MessageBox.Show(ex.Message & vbNewLine & fEmail.GetValue(cont), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit For
                                End Try
                            Else
                                '-- create a sent history
                                '-- if already exists, ignore
                                For Each mcr As MCResults In mcrList
                                    ' HistorySentCreated keeps reruns from adding a second sent
                                    ' history. The sent flag is set and the bounce flags are
                                    ' cleared on every run.
                                    If bHistorySent AndAlso Not mcr.HistorySentCreated Then
                                        Me.CreateHistory(Me._curCampaign, cont, MailingCampaignMember.StatusType.Sent, False)
                                        mcr.HistorySentCreated = True
                                    End If
                                    mcr.EmailSent = True
                                    mcr.EmailSoftBounced = False
                                    mcr.EmailHardBounced = False
                                    mcr.Update()
                                Next
                            End If
                        Next
                    Else
                        ' No contact maatching Email address
                        Me.EmailNotFound += 1
                    End If
                End If

                '-- Campaign Members treated

                Dim p As String
                ' Chooses the plural: for example, member 1 gives "1 email sent", and member 2
                ' gives "2 emails sent".
                If idx + 1 > 1 Then p = "s" Else p = ""

                ' "/" is floating-point division, and the result is rounded to an integer
                ' percentage. For example, with 3 members the reports are 33, 67 and 100.
                Me.BackgroundWorker1.ReportProgress(100 * (idx + 1) / mcmList.Count, String.Format("{0} email{1} sent treated out of {2}.", idx + 1, p, mcmList.Count))

                ' Cancellation is checked only after a member is fully processed. Exit Sub skips
                ' all remaining passes, and e.Cancel makes RunWorkerCompleted see e.Cancelled.
                If Me.BackgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next
        End If

        '' HARD BOUCNES
        mcmList = Me._curCampaign.GetCampaignMembers(MailingCampaignMember.StatusType.HardBounced)

        ' A new record from this pass has EmailSent False and EmailHardBounced True. Its history
        ' is written before the record is saved.
        If mcmList.Count > 0 Then
            Me.ImportHardCount = mcmList.Count
            For idx As Integer = 0 To mcmList.Count - 1
                Dim mcm As MailingCampaignMember = mcmList(idx)
                Dim cl As Act.Framework.Contacts.ContactList = mcm.GetACTContacts(ACTAPPL, fEmail)
                If Not cl Is Nothing Then
                    If cl.Count > 0 Then
                        For Each cont As Act.Framework.Contacts.Contact In cl
                            Dim mcrList As CustomEntityList(Of MCResults) = MCResults.GetCampaignResults(cont, Me._curCampaign)
                            If Not mcrList Is Nothing AndAlso mcrList.Count = 0 Then
                                Dim mcr As MCResults = mgr.CreateCustomEntity
                                mcr.CampaignID = Me._curCampaign.ID
                                mcr.CampaignName = Me._curCampaign.Name
                                mcr.ListID = Me._curCampaign.MailingList.ID
                                mcr.CampaignDate = Me._curCampaign.SentTime
                                mcr.Email = Me.fEmail.GetValue(cont)
                                mcr.EmailSent = False
                                mcr.EmailSoftBounced = False
                                mcr.EmailHardBounced = True
                                mcr.EmailOpenedCount = 0
                                ' The new record is linked to all contacts sharing this address,
                                ' not only the current one.
                                mcr.SetContacts(cl)
                                If bHistoryHard Then
                                    Me.CreateHistory(Me._curCampaign, cont, MailingCampaignMember.StatusType.HardBounced, False)
                                    mcr.HistoryHardCreated = True
                                End If
                                mcr.Update()
                            Else                        '' exists
                                ' Existing records keep their sent and bounce flags. Only a
                                ' hard-bounce history not yet recorded is added, and that record
                                ' is saved.
                                If bHistoryHard Then

                                    For Each mcr As MCResults In mcrList
                                        If Not mcr.HistoryHardCreated Then
                                            Me.CreateHistory(Me._curCampaign, cont, MailingCampaignMember.StatusType.HardBounced, False)
                                            mcr.HistoryHardCreated = True
                                            mcr.Update()
                                        End If
                                    Next
                                End If

                            End If
                        Next
                    End If
                End If

                Dim p As String
                If idx + 1 > 1 Then p = "s" Else p = ""

                Me.BackgroundWorker1.ReportProgress(100 * (idx + 1) / mcmList.Count, String.Format("{0} email{1} hard bounced treated out of {2}.", idx + 1, p, mcmList.Count))

                If Me.BackgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next
        End If

        '' SOFT BOUNCES
        mcmList = Me._curCampaign.GetCampaignMembers(MailingCampaignMember.StatusType.SoftBounced)
        ' Works like the hard-bounce pass, with EmailSoftBounced set instead and
        ' HistorySoftCreated guarding against duplicate histories.
        If mcmList.Count > 0 Then
            Me.ImportSoftCount = mcmList.Count
            For idx As Integer = 0 To mcmList.Count - 1
                Dim mcm As MailingCampaignMember = mcmList(idx)
                Dim cl As Act.Framework.Contacts.ContactList = mcm.GetACTContacts(ACTAPPL, fEmail)
                If Not cl Is Nothing Then
                    If cl.Count > 0 Then
                        For Each cont As Act.Framework.Contacts.Contact In cl
                            Dim mcrList As CustomEntityList(Of MCResults) = MCResults.GetCampaignResults(cont, Me._curCampaign)
                            If Not mcrList Is Nothing AndAlso mcrList.Count = 0 Then
                                Dim mcr As MCResults = mgr.CreateCustomEntity
                                If bHistorySoft Then
                                    Me.CreateHistory(Me._curCampaign, cont, MailingCampaignMember.StatusType.SoftBounced, False)
                                    mcr.HistorySoftCreated = True
                                End If

                                mcr.CampaignID = Me._curCampaign.ID
                                mcr.CampaignName = Me._curCampaign.Name
                                mcr.ListID = Me._curCampaign.MailingList.ID
                                mcr.CampaignDate = Me._curCampaign.SentTime
                                mcr.Email = Me.fEmail.GetValue(cont)
                                mcr.EmailSent = False
                                mcr.EmailSoftBounced = True
                                mcr.EmailHardBounced = False
                                mcr.EmailOpenedCount = 0
                                mcr.SetContacts(cl)
                                mcr.Update()
                            Else        '' The record already exists
                                If bHistorySoft Then
                                    For Each mcr As MCResults In mcrList
                                        If Not mcr.HistorySoftCreated Then
                                            Me.CreateHistory(Me._curCampaign, cont, MailingCampaignMember.StatusType.SoftBounced, False)
                                            mcr.HistorySoftCreated = True
                                            mcr.Update()
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If

                Dim p As String
                If idx + 1 > 1 Then p = "s" Else p = ""

                Me.BackgroundWorker1.ReportProgress(100 * (idx + 1) / mcmList.Count, String.Format("{0} email{1} soft bounced treated out of {2}.", idx + 1, p, mcmList.Count))

                If Me.BackgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next
        End If

        '' OPEN
        mcmList = Me._curCampaign.GetOpenedEmails
        ' The opened pass never creates records. Contacts with no result record from an earlier
        ' pass are skipped without being counted.
        If mcmList.Count > 0 Then
            Me.ImportOpenedCount = mcmList.Count
            For idx As Integer = 0 To mcmList.Count - 1
                Dim mcm As MailingCampaignMember = mcmList(idx)
                Dim cl As Act.Framework.Contacts.ContactList = mcm.GetACTContacts(ACTAPPL, fEmail)
                If Not cl Is Nothing Then
                    If cl.Count > 0 Then
                        For Each cont As Act.Framework.Contacts.Contact In cl
                            Dim mcrList As CustomEntityList(Of MCResults) = MCResults.GetCampaignResults(cont, Me._curCampaign)
                            If Not mcrList Is Nothing AndAlso mcrList.Count > 0 Then
                                For Each mr As MCResults In mcrList
                                    If bHistoryOpen And Not mr.HistoryOpenedCreated Then
                                        ' The status passed here is Sent, but Opened=True makes
                                        ' CreateHistory ignore it and use the opened type and
                                        ' text.
                                        Me.CreateHistory(Me._curCampaign, cont, MailingCampaignMember.StatusType.Sent, True)
                                        mr.HistoryOpenedCreated = True
                                    End If
                                    ' The open count is replaced with MailChimp's current value
                                    ' rather than added to, so reruns give the same count. The
                                    ' record is saved even when no history was needed.
                                    mr.EmailOpenedCount = mcm.OpenCount
                                    mr.Update()
                                Next
                            End If
                        Next
                    End If
                End If

                Dim p As String
                If idx + 1 > 1 Then p = "s" Else p = ""

                Me.BackgroundWorker1.ReportProgress(100 * (idx + 1) / mcmList.Count, String.Format("{0} email{1} opened treated out of {2}.", idx + 1, p, mcmList.Count))

                If Me.BackgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds and saves one history for one contact. Opened selects the opened variant and ignores
    ''' t. Otherwise t picks the configured type, or a name-based default when Load found no match,
    ''' and a matching Regarding text.
    ''' </summary>
    Private Sub CreateHistory(ByVal mcp As Fenmelix.MailChimpConnect.MailingCampaign, ByVal c As Act.Framework.Contacts.Contact, ByVal t As Fenmelix.MailChimpConnect.MailingCampaignMember.StatusType, ByVal Opened As Boolean)

        Dim hist As History = ACTAPPL.ActFramework.Histories.CreateHistory

        If Not Opened Then

            Select Case t
                Case MailingCampaignMember.StatusType.Sent
                    If SentHistoryType Is Nothing Then
                        hist.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType("E-mail Sent")
                    Else
                        hist.HistoryType = SentHistoryType
                    End If
                    hist.Regarding = String.Format("MailChimp Campaign: {0} - Status: sent", mcp.Name)
                Case MailingCampaignMember.StatusType.HardBounced
                    If HardHistoryType Is Nothing Then
                        hist.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType("E-mail Not Sent")
                    Else
                        hist.HistoryType = HardHistoryType
                    End If
                    hist.Regarding = String.Format("MailChimp Campaign: {0} - Status: hard bounce", mcp.Name)
                Case MailingCampaignMember.StatusType.SoftBounced
                    If SoftHistoryType Is Nothing Then
                        hist.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType("E-mail Not Sent")
                    Else
                        hist.HistoryType = SoftHistoryType
                    End If
                    hist.Regarding = String.Format("MailChimp Campaign: {0} - Status: soft bounce", mcp.Name)

            End Select
        Else        '' opened email
            If OpenedHistoryType Is Nothing Then
                hist.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType("E-mail Sent")
            Else
                hist.HistoryType = OpenedHistoryType
            End If
            hist.Regarding = String.Format("MailChimp Campaign: {0} - Status: opened", mcp.Name)
        End If

        hist.ContactList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(c)
        ' The history is dated at the campaign's send time, not at the time of import. Start and
        ' end are equal, so it has zero length.
        hist.StartTime = mcp.SentTime
        hist.EndTime = mcp.SentTime

        hist.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID

        Try
            ' Save errors are logged and passed on, so callers set no created flag when the
            ' history was not written.
            hist.Update()
        Catch ex As Exception
            TraceLog.Write(String.Format("Error CreateHistory: {0}", ex.Message))
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Raised on the UI thread for each ReportProgress call. UserState carries the status text
    ''' built in DoWork.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

        Me.ProgressBar1.Value = e.ProgressPercentage
        Me.lbProgress.Text = CStr(e.UserState)

    End Sub

    ''' <summary>
    ''' Errors thrown out of DoWork arrive here as e.Error. Early exits through CancelledError
    ''' arrive with no error and e.Cancelled False.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' Both a prerequisite failure and an unhandled error give the caller a Cancel result.
        If Me.CancelledError OrElse Not e.Error Is Nothing Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

        ' The checks run in priority order: error, then cancellation, then unmatched addresses,
        ' then full success. Only the first that applies sets the label.
        If Not e.Error Is Nothing Then
            Me.lbProgress.Text = "Campaign results import failed."
            System.Windows.Forms.MessageBox.Show(e.Error.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf e.Cancelled Then
            Me.lbProgress.Text = "Campaign results import cancelled."
        ElseIf Me.EmailNotFound > 0 Then
            Me.lbProgress.Text = "Campaign results imported successfully for the contacts already in ACT!"
            System.Windows.Forms.MessageBox.Show(String.Format("{0} e-mail{1} could not be found in ACT! {2}{2}You should import the contacts from your MailChimp list first (Actions>Imports Contacts From a MailChimp List) then reimport the campaign results again.", Me.EmailNotFound, IIf(Me.EmailNotFound > 1, "s", ""), vbCrLf), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Me.lbProgress.Text = "All campaign results imported successfully."
        End If

        ' The summary is shown in every outcome, including errors. A pass that was never reached
        ' shows 0.
        Dim s As String = String.Format("Current Summary of the Campaign:{0}E-mail Sent: {1}{0}Opened: {2}{0}Hard Bounced: {3}{0}Soft Bounced: {4}", vbCrLf, Me.ImportSentCount, Me.ImportOpenedCount, Me.ImportHardCount, Me.ImportSoftCount)

        MessageBox.Show(s)

        ' The text change is what makes the next click take the Close branch in btnCancel_Click.
        Me.btnCancel.Text = "Close"

        Me.Cursor = Windows.Forms.Cursors.Default

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Cursor = Windows.Forms.Cursors.Default
        ' The button's mode is told by its caption. "Cancel" only requests cancellation, and
        ' DoWork stops after the current member. "Close" returns OK once the import has finished.
        If Me.btnCancel.Text = "Cancel" Then
            Me.BackgroundWorker1.CancelAsync()
        ElseIf Me.btnCancel.Text = "Close" Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

End Class
