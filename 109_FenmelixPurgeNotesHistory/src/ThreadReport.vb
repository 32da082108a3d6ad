' Counts the notes or history items attached to ACT records on a background thread, then shows the
' totals in a report dialog. Go starts a worker thread that runs Start, which gets the table type
' of the current view and passes it to Report. Report takes its scope from Plugin.iLookup: the
' current record, the current lookup, or all records. It counts matches for each record through
' CountNotes or CountHistories and sends progress text and percentages to the shared frm form,
' checking Plugin.OperationCancelled as it goes. frm must be assigned before Go is called, since
' every path writes to it.
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Framework.Histories
Imports Act.Framework.Notes
Imports Act.Control
Imports Act.Framework.Values
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions

Partial Public Class ThreadReport
    ''' <summary>
    ''' Worker thread created by Go; Start runs on it, so the whole scan and the report dialog run
    ''' off the caller's thread.
    ''' </summary>
    Private thread As System.Threading.Thread
    ''' <summary>
    ''' Progress form that Report updates and that the report dialog is centred over; callers set it
    ''' before Go.
    ''' </summary>
    Public frm As FormPB
    Private aContact As Contact
    Private aGroup As Group
    Private aCompany As Company
    Private aOpportunity As Opportunity
    ''' <summary>
    ''' Record currently being counted; it is reassigned for each entry of the record list.
    ''' </summary>
    Private aRecord As Object
    Private hSortField As New HistoryFieldDescriptor(HistoryField.StartDateTime)
    Private nSortField As New NoteFieldDescriptor(NoteField.ModifyDate)
    Private hSort() As HistorySortCriteria = New HistorySortCriteria() {New HistorySortCriteria(hSortField, System.ComponentModel.ListSortDirection.Ascending)}
    Private nSort() As NoteSortCriteria = New NoteSortCriteria() {New NoteSortCriteria(nSortField, System.ComponentModel.ListSortDirection.Ascending)}
    ''' <summary>
    ''' Number of records in the list being scanned, used as the divisor for the progress
    ''' percentage.
    ''' </summary>
    Private iTotal As Integer
    Private rtfTextbox As New RichTextBox


    ''' <summary>
    ''' Returns right after starting the thread; results arrive later through frm and the report
    ''' dialog.
    ''' </summary>
    Public Sub Go()
        Dim oThread As New System.Threading.ThreadStart(AddressOf Start)
        thread = New System.Threading.Thread(oThread)
        thread.Start()
    End Sub

    Private Sub Start()
        Report(GetTableTypeFromView(Plugin.ACTAPPL))
    End Sub

    ''' <summary>
    ''' Counts matches for each record in the chosen scope and table type tt, then shows the totals.
    ''' Notes use one counter in iCount(0). Histories keep one counter per entry of
    ''' Plugin.sSelectedTypes, added up across every scanned record.
    ''' </summary>
    Private Sub Report(ByVal tt As ACTFunctions.TableType)

        Dim iSel, iRec As Integer
        Dim filtArray() As Act.Framework.IFilterCriteria

        ' One slot by default. When types are selected, it is resized so that iCount(i) matches
        ' Plugin.sSelectedTypes(i); for example, three selected types give indices 0 to 2.
        Dim iCount(0) As Integer
        If Not Plugin.sSelectedTypes Is Nothing Then ReDim iCount(Plugin.sSelectedTypes.GetUpperBound(0))

        Dim frmr As frmReport
        If Plugin.iType = Plugin.RecordType.Notes Then
            Select Case Plugin.iLookup
                Case Plugin.Lookup.CurrentRecord
                    aRecord = GetCurrentRecord(Plugin.ACTAPPL)
                    frm.UpdatelblContactCount("1 " & tt.ToString() & " record scanned.")
                    ' A single record fills the bar at once, before counting starts.
                    frm.UpdatePB(100)

                    filtArray = GetNotesFilter()
                    ' This three-way branch picks the CountNotes call: no regarding text, the
                    ' regarding text plus a True flag (Not bStartRegarding) when bStartRegarding
                    ' is False, or the regarding text alone when it is True.
                    If Plugin.sRegardingSearched = "" Then
                        iCount(0) += CountNotes(tt, aRecord, filtArray)
                    ElseIf Plugin.bStartRegarding = False Then
                        iCount(0) += CountNotes(tt, aRecord, filtArray, Plugin.sRegardingSearched, Not Plugin.bStartRegarding)
                    Else
                        iCount(0) += CountNotes(tt, aRecord, filtArray, Plugin.sRegardingSearched)
                    End If


                Case Plugin.Lookup.CurrentLookup
                    Dim rl As Object = GetCurrentRecordList(Plugin.ACTAPPL)
                    ' A missing list sets iTotal to zero, so the loop below does nothing and no
                    ' percentage is computed.
                    If rl Is Nothing Then iTotal = 0 Else iTotal = rl.Count
                    For iRec = 0 To iTotal - 1
                        aRecord = rl(iRec)

                        filtArray = GetNotesFilter()

                        If Plugin.sRegardingSearched = "" Then
                            iCount(0) += CountNotes(tt, aRecord, filtArray)
                        ElseIf Plugin.bStartRegarding = False Then
                            iCount(0) += CountNotes(tt, aRecord, filtArray, Plugin.sRegardingSearched, Not Plugin.bStartRegarding)
                        Else
                            iCount(0) += CountNotes(tt, aRecord, filtArray, Plugin.sRegardingSearched)
                        End If

                        ' The first record uses the singular wording and later ones the plural
                        ' count; for example, iRec 4 shows "5 ... records scanned."
                        If iRec > 0 Then
                            frm.UpdatelblContactCount(CStr(iRec + 1) & " " & tt.ToString() & " records scanned.")
                        Else
                            frm.UpdatelblContactCount("1 " & tt.ToString() & " record scanned.")
                        End If
                        ' Percentage of records done: with iTotal 3, iRec 0, 1 and 2 give 33, 67
                        ' and 100 after CInt rounding.
                        frm.UpdatePB(CInt(100 * (iRec + 1) / iTotal))

                        ' Cancellation is checked only after a record is fully counted, so the
                        ' totals up to that record still reach the report.
                        If Plugin.OperationCancelled = True Then
                            Exit For
                        End If
                    Next
                Case Plugin.Lookup.All

                    ' Runs before the record list is fetched, so whatever it changes is already in
                    ' place when GetCurrentRecordList reads the list.
                    frm.ShowAllRecords()
                    Dim rl As Object = GetCurrentRecordList(Plugin.ACTAPPL)
                    If rl Is Nothing Then iTotal = 0 Else iTotal = rl.Count

                    For iRec = 0 To iTotal - 1
                        aRecord = rl(iRec)

                        filtArray = GetNotesFilter()

                        If Plugin.sRegardingSearched = "" Then
                            iCount(0) += CountNotes(tt, aRecord, filtArray)
                        ElseIf Plugin.bStartRegarding = False Then
                            iCount(0) += CountNotes(tt, aRecord, filtArray, Plugin.sRegardingSearched, Not Plugin.bStartRegarding)
                        Else
                            iCount(0) += CountNotes(tt, aRecord, filtArray, Plugin.sRegardingSearched)
                        End If

                        If iRec > 0 Then
                            frm.UpdatelblContactCount(CStr(iRec + 1) & " " & tt.ToString() & " records scanned.")
                        Else
                            frm.UpdatelblContactCount("1 " & tt.ToString() & " record scanned.")
                        End If
                        frm.UpdatePB(CInt(100 * (iRec + 1) / iTotal))

                        If Plugin.OperationCancelled = True Then
                            Exit For
                        End If
                    Next
            End Select
        Else 'histories
            Select Case Plugin.iLookup
                Case Plugin.Lookup.CurrentRecord
                    aRecord = GetCurrentRecord(Plugin.ACTAPPL)
                    frm.UpdatelblContactCount("1 " & tt.ToString() & " record scanned.")
                    frm.UpdatePB(100)

                    ' This branch reads the bounds of Plugin.sSelectedTypes directly, so it
                    ' expects at least one selected type; each type gets its own filter and
                    ' counter.
                    For iSel = 0 To Plugin.sSelectedTypes.GetUpperBound(0)
                        filtArray = GetHistoryFilter(Plugin.sSelectedTypes(iSel))

                        If Plugin.sRegardingSearched = "" Then
                            iCount(iSel) += CountHistories(tt, aRecord, filtArray)
                        ElseIf Plugin.bStartRegarding = False Then
                            iCount(iSel) += CountHistories(tt, aRecord, filtArray, Plugin.sRegardingSearched, Not Plugin.bStartRegarding)
                        Else
                            iCount(iSel) += CountHistories(tt, aRecord, filtArray, Plugin.sRegardingSearched)
                        End If
                    Next

                Case Plugin.Lookup.CurrentLookup
                    ' Only the history lookup path calls ShowListView, passing the table type
                    ' before the list is read.
                    frm.ShowListView(tt)
                    Dim rl As Object = GetCurrentRecordList(Plugin.ACTAPPL)
                    ' Unlike the notes paths, a missing list skips the scan without resetting
                    ' iTotal.
                    If Not rl Is Nothing Then
                        iTotal = rl.Count

                        For iRec = 0 To iTotal - 1
                            aRecord = rl(iRec)

                            Dim iRecCount As Integer = 0

                            For iSel = 0 To Plugin.sSelectedTypes.GetUpperBound(0)
                                filtArray = GetHistoryFilter(Plugin.sSelectedTypes(iSel))

                                If Plugin.sRegardingSearched = "" Then
                                    iCount(iSel) += CountHistories(tt, aRecord, filtArray)
                                ElseIf Plugin.bStartRegarding = False Then
                                    iCount(iSel) += CountHistories(tt, aRecord, filtArray, Plugin.sRegardingSearched, Not Plugin.bStartRegarding)
                                Else
                                    iCount(iSel) += CountHistories(tt, aRecord, filtArray, Plugin.sRegardingSearched)
                                End If

                                iRecCount += iCount(iSel)
                            Next

                            If iRec > 0 Then
                                frm.UpdatelblContactCount(CStr(iRec + 1) & " " & tt.ToString() & " records scanned.")
                            Else
                                frm.UpdatelblContactCount("1 " & tt.ToString() & " record scanned.")
                            End If
                            frm.UpdatePB(CInt(100 * (iRec + 1) / iTotal))

                            If Plugin.OperationCancelled = True Then
                                Exit For
                            End If
                        Next
                    End If
                Case Plugin.Lookup.All

                    frm.ShowAllRecords()
                    Dim rl As Object = GetCurrentRecordList(Plugin.ACTAPPL)
                    If Not rl Is Nothing Then
                        iTotal = rl.Count

                        For iRec = 0 To iTotal - 1
                            aRecord = rl(iRec)

                            For iSel = 0 To Plugin.sSelectedTypes.GetUpperBound(0)
                                filtArray = GetHistoryFilter(Plugin.sSelectedTypes(iSel))

                                If Plugin.sRegardingSearched = "" Then
                                    iCount(iSel) += CountHistories(tt, aRecord, filtArray)
                                ElseIf Plugin.bStartRegarding = False Then
                                    iCount(iSel) += CountHistories(tt, aRecord, filtArray, Plugin.sRegardingSearched, Not Plugin.bStartRegarding)
                                Else
                                    iCount(iSel) += CountHistories(tt, aRecord, filtArray, Plugin.sRegardingSearched)
                                End If
                            Next

                            If iRec > 0 Then
                                frm.UpdatelblContactCount(CStr(iRec + 1) & " " & tt.ToString() & " records scanned.")
                            Else
                                frm.UpdatelblContactCount("1 " & tt.ToString() & " record scanned.")
                            End If
                            frm.UpdatePB(CInt(100 * (iRec + 1) / iTotal))

                            If Plugin.OperationCancelled = True Then
                                Exit For
                            End If
                        Next
                    End If


            End Select
        End If

        ' Relabels the cancel button once scanning stops, whether the scan finished or was
        ' cancelled.
        frm.UpdatebtnCancel("Close")

        frmr = New frmReport(frm)
        ' Centres the report over the progress form: frm at Left 100 with Width 400 and a report
        ' 200 wide gives 100 + (400 - 200) / 2 = 200.
        frmr.Left = frm.Left + (frm.Width - frmr.Width) / 2
        frmr.Top = frm.Top + (frm.Height - frmr.Height) / 2

        ' The dialog receives the counter array itself and the selected type names, whose indices
        ' match for histories.
        frmr.iCounts = iCount
        frmr.sHTypes = Plugin.sSelectedTypes

        ' The dialog is modal on the worker thread, so Report and the thread end only when the
        ' dialog closes.
        frmr.ShowDialog()

    End Sub


End Class
