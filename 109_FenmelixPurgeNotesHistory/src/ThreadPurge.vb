' Purges Act notes or history items on a background thread, using selection settings held outside
' this class: record type, users, dates, regarding text, target scope and a cancel flag. Go starts
' a thread that opens an appending log, writes the chosen parameters, then walks the target
' records. For each record it fetches the notes or histories sorted oldest first, filters them by
' regarding text and deletes each match through the form. The form, the log stream, the reusable
' rich text box and three counters are shared by every method on that thread. The log must be
' opened before the other methods run, and PurgeRecord closes it at the end.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Act.Framework.Histories
Imports Act.Framework.Notes

''' <summary>
''' One instance drives one purge run; the counters are set only by their declaration, so they keep
''' adding for as long as the instance lives.
''' </summary>
Public Class ThreadPurge
    Private thread As System.Threading.Thread
    ''' <summary>
    ''' Must be set before Go is called; every progress label, the progress bar, the cancel button
    ''' text and the actual deletions go through this form.
    ''' </summary>
    Public frm As FormPB 'le form qui va etre rafraichi
    ''' <summary>
    ''' Holds the record currently being purged; it is overwritten for each record of the list.
    ''' </summary>
    Private aRecord As Object
    ''' <summary>
    ''' Both sort criteria order items by date ascending, so each record's notes or histories are
    ''' fetched and deleted oldest first.
    ''' </summary>
    Private fSortField As New HistoryFieldDescriptor(HistoryField.HisDate)
    Private nSortField As New NoteFieldDescriptor(NoteField.NotDate)
    Private hSort() As HistorySortCriteria = New HistorySortCriteria() {New HistorySortCriteria(fSortField, System.ComponentModel.ListSortDirection.Ascending)}
    Private nSort() As NoteSortCriteria = New NoteSortCriteria() {New NoteSortCriteria(nSortField, System.ComponentModel.ListSortDirection.Ascending)}

    ''' <summary>
    ''' CountDeleted counts single items removed, CountNotDelete counts single items whose deletion
    ''' threw, and CountNotDeleteRecord counts records whose list could not be fetched or scanned;
    ''' all three feed the closing messages and log lines.
    ''' </summary>
    Private CountDeleted, CountNotDelete, CountNotDeleteRecord As Integer

    ''' <summary>
    ''' Opened in Start and closed at the end of PurgeRecord; every log write in between relies on
    ''' it being open.
    ''' </summary>
    Private fs As System.IO.StreamWriter 'pour le log

    Private cUnderline As String = "---------------------------"
    ''' <summary>
    ''' Reused for every item to turn RTF note or regarding text into plain text before matching.
    ''' </summary>
    Private rtfTextbox As New RichTextBox

    ''' <summary>
    ''' Returns at once; the purge runs on a new thread, so the caller sees progress and completion
    ''' only through the form updates.
    ''' </summary>
    Public Sub Go()
        Dim ts As New System.Threading.ThreadStart(AddressOf Start)
        thread = New System.Threading.Thread(ts)
        thread.Start()
    End Sub


    ''' <summary>
    ''' Thread entry point: the log path carries a timestamp to the second, and the stream is opened
    ''' in append mode, so a name collision adds to the existing file rather than overwriting it.
    ''' </summary>
    Private Sub Start()
        'on ecrit les parametres de recherche dans le log et on recupere l'objet concerne
        LogFile = ThisAddon.DataFolder & "\" & "Log_" & Format(Now, "yyyy-MM-dd hhmmss") & ".txt"
        fs = New System.IO.StreamWriter(LogFile, True)
        ' The table type comes from the current view and decides both the label wording and which
        ' fetch overload the delete methods use.
        Dim tt As TableType = ACTFunctions.GetTableTypeFromView(ACTAPPL)
        WriteParametersToLog(tt.ToString & " records")

        PurgeRecord(tt)
    End Sub

    ''' <summary>
    ''' Writes a header block with the time, database and table name, then one line per selection
    ''' setting; it reads the shared settings and changes nothing.
    ''' </summary>
    Private Sub WriteParametersToLog(ByVal TypeOfRecord As String)
        'on ecrit les parametres de purge dans le log
        Dim sNT, sUT, sDT As String
        ' Start from empty strings so the concatenations below build on a known value.
        sNT = "" : sUT = "" : sDT = ""
        fs.WriteLine(cUnderline)
        fs.WriteLine(Now)
        fs.WriteLine(ACTAPPL.ActFramework.CurrentDatabase.ToString)
        fs.WriteLine(TypeOfRecord)
        fs.WriteLine(cUnderline)
        ' iType decides both this line and which branch PurgeRecord takes; only history runs log
        ' the selected types.
        If iType = RecordType.Notes Then
            fs.WriteLine("Record Type: Notes")
        Else
            fs.WriteLine("Record Type: History")
            Dim i As Integer
            For i = 0 To sSelectedTypes.GetUpperBound(0)
                sNT &= sSelectedTypes(i) & ", "
            Next
            ' Each type was added with a trailing ", ", so the last two characters are cut: types
            ' A and B give "A, B, " and are logged as "A, B".
            fs.WriteLine("Types: " & Left(sNT, Len(sNT) - 2))
        End If
        If bAllUsers Then
            sUT = "All"
        Else
            Dim i As Integer
            For i = 0 To sSelectedUsers.GetUpperBound(0)
                ' Here the separator goes before every user except the first, so no trimming is
                ' needed.
                If i > 0 Then sUT &= ", "
                sUT &= sSelectedUsers(i)
            Next
        End If
        fs.WriteLine("Users: " & sUT)
        If bAllDates Then
            sDT = "All"
        Else
            ' The two entries of dDates are logged as the start and end of the range.
            sDT = dDates(0) & " - " & dDates(1)
        End If
        fs.WriteLine("Dates: " & sDT)

        ' Regarding text is logged only when set, and the mode shown matches how PurgeRecord picks
        ' the DeleteNotes or DeleteHistories overload.
        If sRegardingSearched <> "" Then
            If bStartRegarding Then
                fs.WriteLine("Regarding: Start with '" & sRegardingSearched & "'")
            Else
                fs.WriteLine("Regarding: Contains '" & sRegardingSearched & "'")

            End If
        End If
        ' A scope value outside the three listed cases writes no target line.
        Select Case iLookup
            Case Lookup.CurrentRecord
                fs.WriteLine("Target: Current record")
            Case Lookup.CurrentLookup
                fs.WriteLine("Target: Current lookup")
            Case Lookup.All
                fs.WriteLine("Target: All records")
        End Select
    End Sub

    ''' <summary>
    ''' Branches first on notes versus histories, then on the target scope, and each record goes
    ''' through the same three-way overload choice followed by a form update. After the branches it
    ''' reports failures, writes the total, closes the log and refreshes the views.
    ''' </summary>
    Private Sub PurgeRecord(ByVal tt As TableType)
        Dim t, i As Integer
        'on rempli le formulaire
        If iType = RecordType.Notes Then
            ' Resets the deleted-count label before any deletion updates it.
            frm.UpdatelblHistoryCount("0 Note deleted.")
            Select Case iLookup
                Case Lookup.CurrentRecord
                    aRecord = ACTFunctions.GetCurrentRecord(ACTAPPL)
                    frm.UpdatelblContactCount("1 " & tt.ToString & " record scanned.")
                    frm.UpdatePB(100)
                    ' Overload choice: no regarding text deletes every fetched item; start mode
                    ' (bStartRegarding True) uses the three-argument overload; contains mode
                    ' passes True as a fourth argument, which selects the overload that also
                    ' handles "<BLANK>".
                    If sRegardingSearched = "" Then
                        DeleteNotes(tt, aRecord)
                    ElseIf bStartRegarding = False Then
                        DeleteNotes(tt, aRecord, sRegardingSearched, True)
                    Else
                        DeleteNotes(tt, aRecord, sRegardingSearched)
                    End If
                    fs.WriteLine("1 " & tt.ToString & " record processed: " & aRecord.ToString)
                Case Lookup.CurrentLookup
                    ' Uses whatever record list the host has current when the thread runs, so the
                    ' scope is the user's lookup at that moment.
                    Dim rl As Object = ACTFunctions.GetCurrentRecordList(ACTAPPL)
                    t = rl.Count
                    ' Only the wording changes: t = 1 and t = 0 both log "record processed".
                    If t > 1 Then
                        fs.WriteLine("Current lookup processed: " & t & " " & tt.ToString & " records processed.")
                    Else
                        fs.WriteLine("Current lookup processed: " & t & " " & tt.ToString & " record processed.")
                    End If
                    For i = 0 To rl.Count - 1
                        aRecord = rl(i)
                        If sRegardingSearched = "" Then
                            DeleteNotes(tt, aRecord)
                        ElseIf bStartRegarding = False Then
                            DeleteNotes(tt, aRecord, sRegardingSearched, True)
                        Else
                            DeleteNotes(tt, aRecord, sRegardingSearched)
                        End If
                        ' i + 1 is the number of records scanned so far, so only the first record
                        ' gets the singular label.
                        If i + 1 > 1 Then
                            frm.UpdatelblContactCount(i + 1 & " " & tt.ToString & " records scanned.")
                        Else
                            frm.UpdatelblContactCount(i + 1 & " " & tt.ToString & " record scanned.")
                        End If
                        ' Progress is the scanned share rounded by CInt: with t = 3 the bar moves
                        ' to 33, 67 and 100. The loop body never runs when t is 0, so this
                        ' division is not reached then.
                        frm.UpdatePB(CInt((100 * (i + 1)) / t))
                        ' Checked once per record after its items are handled; the delete methods
                        ' also check inside their own loops, so a cancel stops within the current
                        ' record and then leaves here.
                        If OperationCancelled Then Exit For
                    Next
                Case Lookup.All
                    ' Replaces the current lookup with all records, so the list read next is the
                    ' whole table and the same per-record loop as the current lookup case applies.
                    ACTFunctions.LookupAllRecords(ACTAPPL) 'on execute le lookup de tous les enregistrements, et ensuite on purge
                    Dim rl As Object = ACTFunctions.GetCurrentRecordList(ACTAPPL)
                    t = rl.Count
                    If t > 1 Then
                        fs.WriteLine("Current lookup processed: " & t & " " & tt.ToString & " records processed.")
                    Else
                        fs.WriteLine("Current lookup processed: " & t & " " & tt.ToString & " record processed.")
                    End If
                    For i = 0 To t - 1
                        aRecord = rl(i)
                        If sRegardingSearched = "" Then
                            DeleteNotes(tt, aRecord)
                        ElseIf bStartRegarding = False Then
                            DeleteNotes(tt, aRecord, sRegardingSearched, True)
                        Else
                            DeleteNotes(tt, aRecord, sRegardingSearched)
                        End If

                        If i + 1 > 1 Then
                            frm.UpdatelblContactCount(i + 1 & " " & tt.ToString & " records scanned.")
                        Else
                            frm.UpdatelblContactCount(i + 1 & " " & tt.ToString & " record scanned.")
                        End If
                        frm.UpdatePB(CInt((100 * (i + 1)) / t))
                        If OperationCancelled Then Exit For
                    Next

            End Select
        Else 'ici on purge les histoires et pas les notes
            ' The history branch mirrors the note branch line for line, calling DeleteHistories
            ' instead of DeleteNotes.
            frm.UpdatelblHistoryCount("0 History deleted.")
            Select Case iLookup
                Case Lookup.CurrentRecord
                    aRecord = ACTFunctions.GetCurrentRecord(ACTAPPL)
                    frm.UpdatelblContactCount("1 " & tt.ToString & " record scanned.")
                    frm.UpdatePB(100)
                    If sRegardingSearched = "" Then
                        DeleteHistories(tt, aRecord)
                    ElseIf bStartRegarding = False Then
                        DeleteHistories(tt, aRecord, sRegardingSearched, True)
                    Else
                        DeleteHistories(tt, aRecord, sRegardingSearched)

                    End If
                    fs.WriteLine("1 " & tt.ToString & " record processed: " & aRecord.ToString)
                Case Lookup.CurrentLookup
                    Dim rl As Object = ACTFunctions.GetCurrentRecordList(ACTAPPL)
                    t = rl.Count
                    If t > 1 Then
                        fs.WriteLine("Current lookup processed: " & t & " " & tt.ToString & " records processed.")
                    Else
                        fs.WriteLine("Current lookup processed: " & t & " " & tt.ToString & " record processed.")
                    End If
                    For i = 0 To rl.Count - 1
                        aRecord = rl(i)
                        If sRegardingSearched = "" Then
                            DeleteHistories(tt, aRecord)
                        ElseIf bStartRegarding = False Then
                            DeleteHistories(tt, aRecord, sRegardingSearched, True)
                        Else
                            DeleteHistories(tt, aRecord, sRegardingSearched)

                        End If
                        If i + 1 > 1 Then
                            frm.UpdatelblContactCount(i + 1 & " " & tt.ToString & " records scanned.")
                        Else
                            frm.UpdatelblContactCount(i + 1 & " " & tt.ToString & " record scanned.")
                        End If
                        frm.UpdatePB(CInt((100 * (i + 1)) / t))
                        If OperationCancelled Then Exit For
                    Next
                Case Lookup.All
                    ACTFunctions.LookupAllRecords(ACTAPPL) 'on execute le lookup de tous les enregistrements, et ensuite on purge
                    Dim rl As Object = ACTFunctions.GetCurrentRecordList(ACTAPPL)
                    t = rl.Count
                    If t > 1 Then
                        fs.WriteLine("Current lookup processed: " & t & " " & tt.ToString & " records processed.")
                    Else
                        fs.WriteLine("Current lookup processed: " & t & " " & tt.ToString & " record processed.")
                    End If
                    For i = 0 To t - 1
                        aRecord = rl(i)
                        If sRegardingSearched = "" Then
                            DeleteHistories(tt, aRecord)
                        ElseIf bStartRegarding = False Then
                            DeleteHistories(tt, aRecord, sRegardingSearched, True)
                        Else
                            DeleteHistories(tt, aRecord, sRegardingSearched)
                        End If
                        If i + 1 > 1 Then
                            frm.UpdatelblContactCount(i + 1 & " " & tt.ToString & " records scanned.")
                        Else
                            frm.UpdatelblContactCount(i + 1 & " " & tt.ToString & " record scanned.")
                        End If
                        frm.UpdatePB(CInt((100 * (i + 1)) / t))
                        If OperationCancelled Then Exit For
                    Next
            End Select
        End If
        ' Also runs after a cancel, turning the cancel button into the closing button.
        frm.UpdatebtnCancel("OK")

        ' Item-level and record-level failures are reported separately, each as a message box and
        ' a matching log line.
        If CountNotDelete > 0 Then
            Dim sErr As String = "Due to an ACT! error, Purge History was unable to delete " & CountNotDelete & " history records." & vbCr & _
                                    "Consult the log file for more details."
            MessageBox.Show(sErr, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            fs.WriteLine(sErr)
        End If
        If CountNotDeleteRecord > 0 Then
            Dim sErr As String = "Due to an ACT! error, Purge History was unable to delete histories for " & CountNotDeleteRecord & " records." & vbCr & _
                                    "Consult the log file for more details."
            MessageBox.Show(sErr, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            fs.WriteLine(sErr)
        End If
        ' CountDeleted is the total for the run, whether notes or histories were purged.
        fs.WriteLine(CountDeleted & " history records deleted.")
        fs.WriteLine(cUnderline)
        fs.WriteLine("")
        fs.WriteLine("")
        ' The log is closed before the refresh, so a refresh failure is reported only in a message
        ' box and not in the log.
        fs.Close()
        Try
            frm.RefreshViews("")
        Catch ex As Exception
            MessageBox.Show("ACT! returned an error while trying to refresh all views." & vbCr & _
                "The purge operation was completed properly but all views might not be up-to-date. Re-start ACT! if you want to be sure to have updated views", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every history the filter returns for the record. Any exception from fetching or
    ''' walking the list counts the whole record as failed; failures on single items are caught
    ''' inside DeleteHRecord and do not stop the loop.
    ''' </summary>
    Private Sub DeleteHistories(ByVal tt As ACTFunctions.TableType, ByVal Record As Object)
        Try
            Dim hl As HistoryList
            Select Case tt
                Case TableType.Contact, TableType.Company
                    ' Contact and company records use the overload that also takes an aggregation
                    ' type, passed as the value 1; other tables use the plain overload. Both apply
                    ' GetHistoryFilter.
                    hl = ACTAPPL.ActFramework.Histories.GetHistories(hSort, Record, CType(1, Act.Framework.ComponentModel.AggregationType), GetHistoryFilter, False)
                Case Else
                    hl = ACTAPPL.ActFramework.Histories.GetHistories(hSort, Record, GetHistoryFilter, False)
            End Select
            Dim i As Integer
            ' The cancel flag is checked after every item, so a cancel stops before the next
            ' deletion.
            For i = 0 To hl.Count - 1
                DeleteHRecord(hl(i), Record)
                If OperationCancelled Then Exit For

            Next
        Catch ex As Exception
            CountNotDeleteRecord += 1
            fs.WriteLine("Unable to delete history records for '" & Record.ToString & "'.")
        End Try
    End Sub

    ''' <summary>
    ''' Start mode: deletes only histories whose plain regarding text begins with Regarding,
    ''' ignoring case.
    ''' </summary>
    Private Sub DeleteHistories(ByVal tt As ACTFunctions.TableType, ByVal Record As Object, ByVal Regarding As String)
        Try
            Dim hl As HistoryList
            Select Case tt
                Case TableType.Contact, TableType.Company
                    hl = ACTAPPL.ActFramework.Histories.GetHistories(hSort, Record, CType(1, Act.Framework.ComponentModel.AggregationType), GetHistoryFilter, False)
                Case Else
                    hl = ACTAPPL.ActFramework.Histories.GetHistories(hSort, Record, GetHistoryFilter, False)
            End Select
            Dim i As Integer
            For i = 0 To hl.Count - 1
                ' Regarding may be RTF or plain text; setting Rtf throws on text that is not valid
                ' RTF, and the fallback then takes it as plain text.
                Try
                    rtfTextbox.Rtf = hl(i).Regarding
                Catch nt As Exception
                    rtfTextbox.Text = hl(i).Regarding
                End Try
                ' InStr with text compare returns the 1-based position of the first match, so 1
                ' means a case-insensitive prefix: "Call back" matches "call", while "Re: call"
                ' returns 5 and is kept.
                If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) = 1 Then
                    DeleteHRecord(hl(i), Record)
                    If OperationCancelled Then Exit For
                End If
            Next
        Catch ex As Exception
            CountNotDeleteRecord += 1
            fs.WriteLine("Unable to delete history records for '" & Record.ToString & "'.")
        End Try
    End Sub

    ''' <summary>
    ''' Contains mode, chosen by PurgeRecord passing True as the fourth argument.
    ''' </summary>
    Private Sub DeleteHistories(ByVal tt As ACTFunctions.TableType, ByVal Record As Object, ByVal Regarding As String, ByVal Contains As Boolean)
        Try
            Dim hl As HistoryList
            Select Case tt
                Case TableType.Contact, TableType.Company
                    hl = ACTAPPL.ActFramework.Histories.GetHistories(hSort, Record, CType(1, Act.Framework.ComponentModel.AggregationType), GetHistoryFilter, False)
                Case Else
                    hl = ACTAPPL.ActFramework.Histories.GetHistories(hSort, Record, GetHistoryFilter, False)
            End Select
            Dim i As Integer
            ' The word "<BLANK>" in any letter case selects histories whose regarding converts to
            ' empty text; any other value is searched for anywhere in the text.
            Select Case Regarding.ToUpper
                Case "<BLANK>"
                    For i = 0 To hl.Count - 1
                        Try
                            rtfTextbox.Rtf = hl(i).Regarding
                        Catch nt As Exception
                            rtfTextbox.Text = hl(i).Regarding
                        End Try
                        ' Empty after conversion covers both an empty field and RTF with no
                        ' visible text.
                        If rtfTextbox.Text = "" Then
                            DeleteHRecord(hl(i), Record)
                            If OperationCancelled Then Exit For
                        End If
                    Next
                Case Else
                    For i = 0 To hl.Count - 1
                        Try
                            rtfTextbox.Rtf = hl(i).Regarding
                        Catch nt As Exception
                            rtfTextbox.Text = hl(i).Regarding
                        End Try
                        ' Any position counts here: "Re: call" searched with "call" gives 5 and is
                        ' deleted.
                        If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) > 0 Then
                            DeleteHRecord(hl(i), Record)
                            If OperationCancelled Then Exit For
                        End If
                    Next
            End Select
        Catch ex As Exception
            CountNotDeleteRecord += 1
            fs.WriteLine("Unable to delete history records for '" & Record.ToString & "'.")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one history through the form and updates the running label; a failure is counted and
    ''' logged with its regarding text, and the caller's loop goes on.
    ''' </summary>
    Private Sub DeleteHRecord(ByVal hRecord As [History], ByVal Record As Object)
        Try
            ' CountDeleted is shared across all records, so the label shows the run total, not the
            ' current record's.
            frm.DeleteHistoryRecord(hRecord)
            CountDeleted += 1
            If CountDeleted > 1 Then
                frm.UpdatelblHistoryCount(CountDeleted & " History records deleted.")
            Else
                frm.UpdatelblHistoryCount("1 History record deleted.")
            End If
        Catch ex As Exception
            CountNotDelete += 1
            fs.WriteLine("Unable to delete '" & hRecord.Regarding & "' history record of '" & Record.ToString & "'.")
        End Try
    End Sub

    ''' <summary>
    ''' Note counterpart of the first DeleteHistories: the same fetch choice, using nSort and
    ''' GetNotesFilter, and every fetched note is deleted.
    ''' </summary>
    Private Sub DeleteNotes(ByVal tt As ACTFunctions.TableType, ByVal Record As Object)
        Try
            Dim nl As NoteList
            Select Case tt
                Case TableType.Contact, TableType.Company
                    nl = ACTAPPL.ActFramework.Notes.GetNotes(nSort, Record, CType(1, Act.Framework.ComponentModel.AggregationType), GetNotesFilter, False)
                Case Else
                    nl = ACTAPPL.ActFramework.Notes.GetNotes(nSort, Record, GetNotesFilter, False)
            End Select
            Dim i As Integer
            For i = 0 To nl.Count - 1
                DeleteNRecord(nl(i), Record)
                If OperationCancelled Then Exit For

            Next
        Catch ex As Exception
            CountNotDeleteRecord += 1
            fs.WriteLine("Unable to delete notes for '" & Record.ToString & "'.")
        End Try
    End Sub

    ''' <summary>
    ''' Start mode for notes: the note text, converted from RTF where possible, must begin with
    ''' Regarding, ignoring case.
    ''' </summary>
    Private Sub DeleteNotes(ByVal tt As ACTFunctions.TableType, ByVal Record As Object, ByVal Regarding As String)
        Try
            Dim nl As NoteList
            Select Case tt
                Case TableType.Contact, TableType.Company
                    nl = ACTAPPL.ActFramework.Notes.GetNotes(nSort, Record, CType(1, Act.Framework.ComponentModel.AggregationType), GetNotesFilter, False)
                Case Else
                    nl = ACTAPPL.ActFramework.Notes.GetNotes(nSort, Record, GetNotesFilter, False)
            End Select
            Dim i As Integer
            For i = 0 To nl.Count - 1
                Try
                    rtfTextbox.Rtf = nl(i).NoteText
                Catch nt As Exception
                    rtfTextbox.Text = nl(i).NoteText
                End Try

                ' Same prefix test as for histories, applied to the note text from its start.
                If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) = 1 Then
                    DeleteNRecord(nl(i), Record)
                    If OperationCancelled Then Exit For
                End If
            Next
        Catch ex As Exception
            CountNotDeleteRecord += 1
            fs.WriteLine("Unable to delete notes for '" & Record.ToString & "'.")
        End Try
    End Sub

    ''' <summary>
    ''' Contains mode for notes, including the "&lt;BLANK&gt;" case for notes with no visible text.
    ''' </summary>
    Private Sub DeleteNotes(ByVal tt As ACTFunctions.TableType, ByVal Record As Object, ByVal Regarding As String, ByVal Contains As Boolean)
        Try
            Dim nl As NoteList
            Select Case tt
                Case TableType.Contact, TableType.Company
                    nl = ACTAPPL.ActFramework.Notes.GetNotes(nSort, Record, CType(1, Act.Framework.ComponentModel.AggregationType), GetNotesFilter, False)
                Case Else
                    nl = ACTAPPL.ActFramework.Notes.GetNotes(nSort, Record, GetNotesFilter, False)
            End Select
            Dim i As Integer
            ' As for histories, "<BLANK>" in any letter case matches only notes that convert to
            ' empty text; other values match anywhere in the text.
            Select Case Regarding.ToUpper
                Case "<BLANK>"
                    For i = 0 To nl.Count - 1
                        Try
                            rtfTextbox.Rtf = nl(i).NoteText
                        Catch nt As Exception
                            rtfTextbox.Text = nl(i).NoteText
                        End Try
                        If rtfTextbox.Text = "" Then
                            DeleteNRecord(nl(i), Record)
                            If OperationCancelled Then Exit For
                        End If
                    Next
                Case Else
                    For i = 0 To nl.Count - 1
                        Try
                            rtfTextbox.Rtf = nl(i).NoteText
                        Catch nt As Exception
                            rtfTextbox.Text = nl(i).NoteText
                        End Try
                        If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) > 0 Then
                            DeleteNRecord(nl(i), Record)
                            If OperationCancelled Then Exit For
                        End If
                    Next
            End Select
        Catch ex As Exception
            CountNotDeleteRecord += 1
            fs.WriteLine("Unable to delete notes for '" & Record.ToString & "'.")
        End Try
    End Sub

    ''' <summary>
    ''' The form receives both the owning record and the note, while DeleteHRecord passes only the
    ''' history.
    ''' </summary>
    Private Sub DeleteNRecord(ByVal n As Note, ByVal Record As Object)
        Try
            frm.DeleteNoteRecord(Record, n)
            CountDeleted += 1
            If CountDeleted > 1 Then
                frm.UpdatelblHistoryCount(CountDeleted & " Notes deleted.")
            Else
                frm.UpdatelblHistoryCount(CountDeleted & " Note deleted.")
            End If
        Catch ex As Exception
            ' The whole note text goes into the log line, so a long note gives a long entry.
            CountNotDelete += 1
            fs.WriteLine("Unable to delete '" & n.NoteText & "' note of '" & Record.ToString & "'.")
        End Try

    End Sub


End Class
