' Runs a contact export to a MailChimp list as a progress dialog. The constructor stores the
' contact batches, the target list, the groups, the update flag and an optional static segment. On
' Load, a one-shot timer starts BackgroundWorker1. Its DoWork sends each batch and then adds it to
' the segment, adding up add, update and rejection counts in Friend fields the caller can read
' afterwards. ProgressChanged and RunWorkerCompleted update the bar and label on the UI thread,
' and completion turns the Cancel button into Close.
Imports Fenmelix.MailChimpConnectII
Imports Fenmelix.MailChimpConnectII.Lists

Public Class frmPBExport
    Private _currentList As MailingList
    ''' <summary>
    ''' Each inner list is sent to AddMailingContacts in one call, and its size drives the progress
    ''' count.
    ''' </summary>
    Private _exportBatchLists As List(Of List(Of MailingContact))
    Private _groupList As New List(Of MailingGroup)
    ''' <summary>
    ''' Passed unchanged to AddMailingContacts as its update flag for every batch.
    ''' </summary>
    Private _update As Boolean
    ''' <summary>
    ''' May be Nothing, in which case the segment step is skipped for every batch.
    ''' </summary>
    Private _currentSegment As MailingStaticSegment


    Private dicFailedContacts As New Dictionary(Of MailingContact, String)
    ''' <summary>
    ''' Starts True and only ever goes False, on a rejected contact or an exception. It alone
    ''' decides whether RunWorkerCompleted shows the error box.
    ''' </summary>
    Private bDone As Boolean = True
    Private WithEvents LoadingTimer As Timer
    ''' <summary>
    ''' These results are read by the caller once the dialog closes.
    ''' </summary>
    Friend done As Boolean
    Friend addCount As Integer
    Friend rejectedCount As Integer
    Friend updateCount As Integer
    Friend logErrors As New List(Of ListError)
    Private totalContactsCount As Integer
    Private totalContactTreated As Integer

    Public Sub New(ByVal lists As List(Of List(Of MailingContact)),
                   ByVal curList As MailingList,
                   ByVal groupList As List(Of MailingGroup),
                   ByVal Update As Boolean,
                   segment As MailingStaticSegment)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Init properties
        _exportBatchLists = lists
        _currentList = curList
        _groupList = groupList
        _update = Update
        _currentSegment = segment

    End Sub

    Private Sub frmPBAddContactsToMailChimp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A 500 ms delay lets the form paint before the export begins.
        LoadingTimer = New Timer
        LoadingTimer.Interval = 500
        LoadingTimer.Enabled = True
        ' No Handles clause is attached to LoadingTimer_Tick, so this AddHandler is its only
        ' wiring.
        AddHandler LoadingTimer.Tick, AddressOf LoadingTimer_Tick
        ' Turned off; DoWork reports progress through ReportProgress and ProgressChanged
        ' updates ProgressBar1 and lbProgress on the UI thread.
        CheckForIllegalCrossThreadCalls = False
    End Sub

    Private Sub LoadingTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Disabling the timer makes the tick fire once, so RunWorkerAsync is not called again
        ' while the worker is busy.
        CType(sender, Timer).Enabled = False
        Cursor = Cursors.WaitCursor
        Plugin.TraceLog.Write("Starting to export contacts...")
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim Result As BatchSubscribeResult = Nothing
        ' Counts every batch before the last as 100 contacts. For example, 3 batches whose last
        ' holds 40 gives 2 * 100 + 40 = 240.
        totalContactsCount = (_exportBatchLists.Count - 1) * 100 + _exportBatchLists.Item(_exportBatchLists.Count - 1).Count
        totalContactTreated = 0
        ' Any exception ends the loop; it is logged and the export is reported as not fully
        ' done, and RunWorkerCompleted still runs with the counts gathered so far.
        Try
            For i As Integer = 0 To _exportBatchLists.Count - 1
                ' Cancellation is checked only at the start of a batch, so a batch already sent to
                ' MailChimp finishes before the loop stops.
                If BackgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit For
                End If
                ' Determine the list of contacts to be processed
                Dim list = _exportBatchLists.Item(i)
                ' Empty batches skip the MailChimp calls but still fall through to the progress
                ' report below.
                If list.Count > 0 Then
                    ' Add the contacts to a list on MailChimp
                    Result = _currentList.AddMailingContacts(list, _groupList, _update)
                    ' Check that we have not had a fatal error
                    If Result IsNot Nothing Then
                        ' Update the result properties
                        done = (rejectedCount + Result.ErrorCount = 0)
                        ' Counts add up across batches, and done is true only while no batch
                        ' so far has rejected a contact.
                        If Result.ErrorCount > 0 Then
                            bDone = False
                            If Result.Errors IsNot Nothing Then
                                For Each err As ListError In Result.Errors
                                    Plugin.TraceLog.Write(String.Format("Unable to add '{0}': {1}:{2}",
                                                                 err.Email.Email, err.ErrorCode, err.ErrorMessage))
                                Next
                            End If
                        End If
                        addCount += Result.AddCount
                        rejectedCount += Result.ErrorCount
                        updateCount += Result.UpdateCount
                        ' Errors from every batch are kept together in logErrors for the caller.
                        logErrors.AddRange(Result.Errors)

                        ' If there is a selected segment then add the contacts into it
                        If _currentSegment IsNot Nothing Then
                            ' The whole batch is sent to the segment, including contacts that the
                            ' list call rejected.
                            Dim segmentResult As StaticSegmentMembersAddResult = _currentSegment.AddMailingContacts(list)
                            If segmentResult IsNot Nothing AndAlso segmentResult.Errors IsNot Nothing AndAlso
                                segmentResult.Errors.Count > 0 Then
                                For Each err As ListError In segmentResult.Errors
                                    Plugin.TraceLog.Write(String.Format("Unable to add '{0}' to the '{1}' segment: {2}:{3}",
                                                                 err.Email.Email, _currentSegment.Name,
                                                                 err.ErrorCode, err.ErrorMessage))
                                Next
                            End If
                        End If

                    End If
                End If

                ' Update the progressbar
                totalContactTreated += list.Count
                ' VB "/" gives a Double that CInt rounds, e.g. 150 of 240 is 62.5, which
                ' becomes 62. ProgressChanged keeps it within the bar's range.
                BackgroundWorker1.ReportProgress(CInt(100 * totalContactTreated / totalContactsCount),
                                                 String.Format("{0} contact{1} treated out of {2}.",
                                                totalContactTreated,
                                                IIf(totalContactTreated > 1, "s", ""),
                                                totalContactsCount))
            Next i

        Catch ex As Exception
            ' Only the message is logged. The contacts in the failed batch and all later batches
            ' are not sent.
            Plugin.TraceLog.Write("Export stopped: " & ex.Message)
            done = False
            bDone = False
        End Try
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Clamps the percentage to the bar's Minimum and Maximum, so values outside them are cut
        ' to the nearest end.
        ProgressBar1.Value = Math.Max(ProgressBar1.Minimum, Math.Min(ProgressBar1.Maximum, e.ProgressPercentage))
        lbProgress.Text = CStr(e.UserState)
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Shows the totals actually reached, which are lower than the full count when the loop
        ' ended early from a cancel or an exception.
        lbProgress.Text = String.Format("{0} contact{1} treated out of {2}.",
                                                totalContactTreated,
                                                IIf(totalContactTreated > 1, "s", ""),
                                                totalContactsCount)
        ' Fills the bar whether the export finished, was cancelled or stopped on an error.
        ProgressBar1.Value = 100
        Plugin.TraceLog.Write("Export process completed.")
        ' A cancel alone leaves bDone True, so no error box is shown for it.
        If bDone = False Then
            For Each pair As KeyValuePair(Of MailingContact, String) In dicFailedContacts
                Plugin.TraceLog.Write(String.Format("{0}: {1}", pair.Key.Email(), pair.Value))
            Next

            MessageBox.Show("Errors occured while importing into MailChimp! " &
                            "Not all records were imported into MailChimp." & vbNewLine &
                            "Please check the log file for more details (under the Options menu).",
                            Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' The button text doubles as the dialog's state, and btnCancel_Click reads it to decide
        ' what a click does.
        btnCancel.Text = "Close"
        Cursor = Cursors.Default
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Cursor = Cursors.Default
        ' Cancel only requests a stop. DoWork ends at the next batch boundary, and
        ' RunWorkerCompleted then switches the button to Close.
        If btnCancel.Text = "Cancel" Then
            BackgroundWorker1.CancelAsync()
        ElseIf btnCancel.Text = "Close" Then
            ' Setting DialogResult on a modal form closes it and returns OK to the caller.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

End Class
