''' <summary>
''' A progress form that runs either a purge or a report worker, chosen by Type when it loads, and
''' gives that worker methods to call from its own thread. Each public method checks InvokeRequired
''' and, when needed, re-invokes itself through a matching delegate on the owning control's thread.
''' Label, progress bar and button updates go through those controls, while Act framework deletes,
''' list views and refreshes go through Plugin.ACTAPPL. The worker and form share the
''' Plugin.OperationCancelled flag, which Load clears and the cancel button sets. Type must be
''' assigned before the form is shown, and each worker receives the form through frm before Go is
''' called.
''' </summary>
Public Class FormPB

    ''' <summary>
    ''' Load reads this field only once. Left unassigned, it keeps the default value 0, which is
    ''' Purge.
    ''' </summary>
    Public [Type] As Operation
    Private thPurge As New ThreadPurge
    Private thReport As New ThreadReport

    Private Sub FormPB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears the flag so that a cancel left over from an earlier run does not stop this one at
        ' once.
        Plugin.OperationCancelled = False
        ' Form initialization ...
        Me.Cursor = Cursors.WaitCursor
        Select Case [Type]
            Case Operation.Purge
                ' Start the purge thread
                With thPurge
                    ' The form reference must be set before Go so that the worker can call the
                    ' update and delete methods below.
                    .frm = Me
                    .Go()
                End With
            Case Operation.Report
                ' Start the report thread
                With thReport
                    .frm = Me
                    .Go()
                End With
        End Select
    End Sub

    Friend Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel operation asynchronously
        Plugin.OperationCancelled = True
        ' Cancelling only sets the shared flag and closes the form; nothing here stops the worker
        ' directly.
        Me.Close()
    End Sub
#Region " Delegates "
    Public Enum Operation
        Purge = 0
        Report = 1
    End Enum
    Public Sub ShowListView(ByVal tt As ACTExpo.ACTFunctions.TableType)
        ' Show a list view.
        If Plugin.ACTAPPL.InvokeRequired Then
            ' Delegates the task to the UI Main thread
            Dim d As New ShowListViewDel(AddressOf ShowListView)
            ' Invoke is synchronous, so the worker waits until the UI thread has finished. Calls
            ' made by the worker therefore complete in order.
            Plugin.ACTAPPL.Invoke(d, New Object() {tt})
        Else
            ' Do the work
            ACTExpo.ACTFunctions.ShowListView(Plugin.ACTAPPL, tt)
        End If
    End Sub
    Public Sub ShowAllRecords()
        ' Show all records.
        If Plugin.ACTAPPL.InvokeRequired Then
            ' Delegates the task to the UI Main thread
            Dim d As New ShowAllRecordsDel(AddressOf ShowAllRecords)
            Plugin.ACTAPPL.Invoke(d)
        Else
            ' Do the work
            ACTExpo.ACTFunctions.LookupAllRecords(Plugin.ACTAPPL)
        End If
    End Sub
    Public Sub RefreshViews(ByVal value As String)
        ' Refresh all loaded views.
        If Plugin.ACTAPPL.InvokeRequired Then
            ' Delegates the task to the UI Main thread
            Dim d As New RefreshViewsDel(AddressOf RefreshViews)
            Plugin.ACTAPPL.Invoke(d, New Object() {value})
        Else
            ' Do the work
            Plugin.ACTAPPL.RefreshLoadedViews()
        End If
    End Sub
    Public Sub DeleteHistoryRecord(ByVal value As Act.Framework.Histories.History)
        ' Delete a history record.
        If Plugin.ACTAPPL.InvokeRequired Then
            ' Delegates the task to the UI Main thread
            Dim d As New DeleteHistoryRecordDel(AddressOf DeleteHistoryRecord)
            ' Deleting a history runs on the application's UI thread, not on the worker thread.
            Plugin.ACTAPPL.Invoke(d, New Object() {value})
        Else
            ' Do the work
            Plugin.ACTAPPL.ActFramework.Histories.DeleteHistory(value)
        End If
    End Sub
    Public Sub DeleteNoteRecord(ByVal Record As Object, ByVal n As Act.Framework.Notes.Note)
        ' Delete a Note record.
        If Plugin.ACTAPPL.InvokeRequired Then
            ' Delegates the task to the UI Main thread
            Dim d As New DeleteNoteRecordDel(AddressOf DeleteNoteRecord)
            Plugin.ACTAPPL.Invoke(d, New Object() {Record, n})
        Else
            ' Do the work
            If TypeOf Record Is Act.Framework.Contacts.Contact Then
                ' A note linked only to this contact is deleted outright; a note shared with others
                ' (contacts, groups or companies) is only unlinked from this contact.
                If n.ContactCount = 1 AndAlso n.GroupCount = 0 AndAlso n.CompanyCount = 0 Then
                    ' For example, a note with ContactCount 1, GroupCount 0 and CompanyCount 0 is
                    ' removed entirely, while a note with ContactCount 2 is only unlinked.
                    Plugin.ACTAPPL.ActFramework.Notes.DeleteNote(n)
                Else
                    Plugin.ACTAPPL.ActFramework.Notes.DeleteNoteForContact(DirectCast(Record, Act.Framework.Contacts.Contact), n)
                End If
            ElseIf TypeOf Record Is Act.Framework.Companies.Company Then
                Plugin.ACTAPPL.ActFramework.Notes.DeleteNoteForCompany(DirectCast(Record, Act.Framework.Companies.Company), n)
            ElseIf TypeOf Record Is Act.Framework.Groups.Group Then
                Plugin.ACTAPPL.ActFramework.Notes.DeleteNoteForGroup(DirectCast(Record, Act.Framework.Groups.Group), n)
            ElseIf TypeOf Record Is Act.Framework.Opportunities.Opportunity Then
                ' An opportunity is unlinked by removing it from the note's list and assigning the
                ' list back. If the note has no list, nothing changes, and record types not
                ' matched above are ignored.
                Dim opportunities As Act.Framework.Opportunities.OpportunityList = n.OpportunityList
                If opportunities IsNot Nothing Then
                    opportunities.Remove(Record)
                    n.OpportunityList = opportunities
                End If
            End If
        End If
    End Sub
    Public Sub UpdatelblContactCount(ByVal value As String)
        'lblContactCount Delegate
        If lblContactCount.InvokeRequired Then
            Dim d As New UpdatelblContactCountDel(AddressOf UpdatelblContactCount)
            lblContactCount.Invoke(d, New Object() {value})
        Else
            lblContactCount.Text = value
        End If
    End Sub
    Public Sub UpdatelblHistoryCount(ByVal value As String)
        'lblHistoryCount Delegate
        If lblHistoryCount.InvokeRequired Then
            Dim d As New UpdatelblHistoryCountDel(AddressOf UpdatelblHistoryCount)
            lblHistoryCount.Invoke(d, New Object() {value})
        Else
            lblHistoryCount.Text = value
            ' Refresh repaints the label at once, so the count stays visible even while the UI
            ' thread is busy.
            lblHistoryCount.Refresh()
        End If
    End Sub
    Public Sub UpdatePB(ByVal value As Integer)
        'pbHistory Delegate
        If pbHistory.InvokeRequired Then
            Dim d As New UpdatePBHistoryDel(AddressOf UpdatePB)
            pbHistory.Invoke(d, New Object() {value})
        Else
            ' The value must lie between the progress bar's Minimum and Maximum, or ProgressBar
            ' throws ArgumentOutOfRangeException.
            pbHistory.Value = value
        End If
    End Sub
    Public Sub UpdatebtnCancel(ByVal txt As String)
        'btnCancel Delegate
        If btnCancel.InvokeRequired Then
            Dim d As New UpdatebtnCancelDel(AddressOf UpdatebtnCancel)
            btnCancel.Invoke(d, New Object() {txt})
        Else
            btnCancel.Text = txt
            ' The text comparison ignores case. "Close" or "OK" marks the end of the run and
            ' restores the cursor set in Load, while any other text leaves the wait cursor in
            ' place.
            If txt.ToLower = "close" OrElse txt.ToLower = "ok" Then
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub
    Public Sub ClickBtnCancel()
        'Click the cancel btn
        If btnCancel.InvokeRequired Then
            Dim d As New ClickBtnCancelDel(AddressOf ClickBtnCancel)
            btnCancel.Invoke(d)
        Else
            ' Reuses the cancel handler, so this also sets the cancel flag and closes the form.
            btnCancel_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Each delegate's signature matches the method it wraps, so the object array passed to Invoke
    ''' lines up with that method's parameters.
    ''' </summary>
    Public Delegate Sub ShowListViewDel(ByVal tt As ACTExpo.ACTFunctions.TableType)
    Public Delegate Sub ShowAllRecordsDel()
    Public Delegate Sub RefreshViewsDel(ByVal value As String)
    Public Delegate Sub DeleteHistoryRecordDel(ByVal value As Act.Framework.Histories.History)
    Public Delegate Sub DeleteNoteRecordDel(ByVal Record As Object, ByVal n As Act.Framework.Notes.Note)
    Public Delegate Sub UpdatelblContactCountDel(ByVal value As String)
    Public Delegate Sub UpdatelblHistoryCountDel(ByVal value As String)
    Public Delegate Sub UpdatePBHistoryDel(ByVal value As Integer)
    Public Delegate Sub UpdatebtnCancelDel(ByVal value As String)
    Public Delegate Sub ClickBtnCancelDel()

#End Region

End Class
