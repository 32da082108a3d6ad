' Deletes history or note records attached to ACT! contacts, groups or companies on a worker
' thread, and logs what it did. Go starts a thread running Start, which opens a timestamped log,
' writes the chosen options and dispatches on the current view to one of three Purge methods. Each
' Purge method picks the current record, the current lookup or all records. It then calls a Delete
' overload chosen by whether a regarding text is set and whether that text must begin the item or
' merely appear in it. Per-item methods delete each match and update counters that feed the
' closing summary.
Imports System.Threading
Imports System.Windows.Forms
Imports Act.Shared.Collections
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Notes
Imports Act.Framework.Companies
Imports System.IO
Imports Act.Framework.Histories

''' <summary>
''' Carries out one purge run. All state lives in instance fields, so the counters add up across
''' everything this instance deletes. Purge settings are read from shared members of Plugin rather
''' than passed in, and progress is reported through frm.
''' </summary>
Public Class ThreadPurge

#Region "Declarations"

    ''' <summary>
    ''' Worker thread created by Go. The instance keeps the reference but never joins or stops it.
    ''' </summary>
    Private thread As Thread
    ''' <summary>
    ''' Progress form that receives label, progress bar and button updates and performs note and
    ''' contact-history deletions. It must be assigned before Go, since every Purge path calls into
    ''' it.
    ''' </summary>
    Public frm As FormPB

    'Used to hold each contact record
    Dim aContact As Contact
    ''' <summary>
    ''' Record currently being purged. Each Purge loop overwrites these fields once per record, so
    ''' after a loop ends they hold the last record handled.
    ''' </summary>
    Dim aGroup As Group
    Dim aCompany As Company

    'Field Descriptors
    Dim fSortField As New HistoryFieldDescriptor(Act.Framework.Histories.HistoryField.Regarding)
    ''' <summary>
    ''' Sort keys: histories come back ordered by Regarding and notes by note text, both ascending,
    ''' through the one-element criteria arrays.
    ''' </summary>
    Dim nSortField As New NoteFieldDescriptor(Act.Framework.Notes.NoteField.NoteText)

    'Sort criteria
    Dim hSort As HistorySortCriteria() = New HistorySortCriteria() _
    {New HistorySortCriteria(fSortField, System.ComponentModel.ListSortDirection.Ascending)}

    ''' <summary>
    ''' Like hSort, a single-criterion array built once per instance and reused for every GetNotes
    ''' call in this class.
    ''' </summary>
    Dim nSort As NoteSortCriteria() = New NoteSortCriteria() _
    {New NoteSortCriteria(nSortField, System.ComponentModel.ListSortDirection.Ascending)}

    ''' <summary>
    ''' Items, histories or notes, deleted so far. It is incremented only after the delete call
    ''' returns without throwing.
    ''' </summary>
    Private CountDeleted As Integer
    ''' <summary>
    ''' Single histories or notes whose delete call threw. Each such failure also writes one log
    ''' line, and a value above zero raises a message box at the end of every Purge method.
    ''' </summary>
    Private CountNotDelete As Integer
    ''' <summary>
    ''' Contacts, groups or companies for which fetching or scanning their items threw, so some or
    ''' all of their items were not processed.
    ''' </summary>
    Private CountNotDeleteRecord As Integer

    ''' <summary>
    ''' The log writer is created in Start and closed at the end of PurgeContact, PurgeGroup or
    ''' PurgeCompany, and again when Start ends.
    ''' </summary>
    Private fs As StreamWriter

    ''' <summary>
    ''' Separator written around the header and after the totals, so several runs appended to one
    ''' log file stay visually apart.
    ''' </summary>
    Private cUnderline As String = "---------------------------"
    ''' <summary>
    ''' Not placed on any form. It is used only to turn RTF into plain text by assigning Rtf and
    ''' reading Text. Every Delete method shares this one control, so the methods must run one at a
    ''' time, as they do on the single worker thread.
    ''' </summary>
    Private rtfTextbox As New Windows.Forms.RichTextBox

#End Region

#Region "Main method"

    ''' <summary>
    ''' Entry point for the caller. It returns as soon as the thread is started while the purge
    ''' continues in Start. A new Thread is a foreground thread by default, so the process does not
    ''' end while a purge is still running.
    ''' </summary>
    Sub Go()
        Dim threadstart As New ThreadStart(AddressOf Start)
        thread = New Thread(threadstart)

        thread.Start()
    End Sub

#End Region

#Region "Contacts Deletion Algorithm"

    ''' <summary>
    ''' Runs on the worker thread. The log is opened first because WriteParametersToLog and every
    ''' Purge and Delete method write to fs. The Finally closes it even when a Purge method throws,
    ''' and closing a StreamWriter that a Purge method already closed has no further effect.
    ''' </summary>
    Private Sub Start()

        ' VB Format on a Date uses .NET custom date formats, where HH is the 24-hour clock. A run
        ' at 14:05:09 gets the time part 140509 and one at 02:05:09 gets 020509.
        Plugin.LogFile = Plugin.ThisAddon.DataFolder & "\Log_" & Format(Now, "yyyy-MM-dd HHmmss") & ".txt"
        ' True opens the file in append mode, so a name clash adds to the existing log instead of
        ' replacing it. The file stays open until the end of whichever Purge method runs, or
        ' until Start ends.
        fs = New StreamWriter(Plugin.LogFile, True)

        Try

        ' The view type decides the record kind. If the view is none of the six listed, nothing is
        ' purged and no header is written; the file is still created or reopened and then closed.
        Select Case Common.CurrentView.GetCurrentView

            Case Common.CurrentView.ViewType.ContactList, Common.CurrentView.ViewType.ContactDetail
                WriteParametersToLog("Contact records")
                PurgeContact()

            Case Common.CurrentView.ViewType.GroupList, Common.CurrentView.ViewType.GroupDetail
                WriteParametersToLog("Group records")
                PurgeGroup()

            Case Common.CurrentView.ViewType.CompanyList, Common.CurrentView.ViewType.CompanyDetail
                WriteParametersToLog("Company records")
                PurgeCompany()

        End Select
        Finally
            fs.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes a header for this run: separator, current time, database, record kind, then one line
    ''' each for record type, users, dates, the optional regarding filter and the target. It reads
    ''' the same Plugin settings the Purge method later applies, so the log records the settings
    ''' that actually drive the run.
    ''' </summary>
    Private Sub WriteParametersToLog(ByVal TypeOfRecord As String)

        Dim I As Integer
        Dim sTypes As String = ""
        Dim sUsers As String = ""
        Dim sDates As String = ""


        fs.WriteLine(cUnderline)
        fs.WriteLine(Now)
        fs.WriteLine(Plugin.ACTAPPL.ActFramework.CurrentDatabase.ToString)
        fs.WriteLine(TypeOfRecord)
        fs.WriteLine(cUnderline)

        ' Types are listed only for history runs. A notes run writes just the record type line.
        If Plugin.iType = Plugin.RecordType.Notes Then

            fs.WriteLine("Record Type: Notes")

        Else
            fs.WriteLine("Record Type: History")

            For I = 0 To Plugin.sSelectedTypes.GetUpperBound(0)
                sTypes = sTypes & (Plugin.sSelectedTypes(I)) & ", "
            Next
            ' Each type is followed by a comma and a space, and Left drops the last two
            ' characters. Example: types Call and Meeting build 'Call, Meeting, ', which is logged
            ' as 'Call, Meeting'.
            fs.WriteLine("Types: " & Left(sTypes, Len(sTypes) - 2))

        End If

        If Plugin.bAllUsers = True Then
            sUsers = "All"
        Else
            ' Selected users are appended one after another with no separator between them.
            For I = 0 To Plugin.sSelectedUsers.GetUpperBound(0)
                sUsers = sUsers & (Plugin.sSelectedUsers(I))
            Next
        End If
        fs.WriteLine("Users: " & sUsers)

        If Plugin.bAllDates = True Then
            sDates = "All"
        Else
            ' Only the first two entries of dDates are logged, as the start and end of the date
            ' range.
            sDates = CStr(Plugin.dDates(0)) & " - " & CStr(Plugin.dDates(1))
        End If
        fs.WriteLine("Dates: " & sDates)

        ' An empty regarding text means no regarding filter, so the line is left out. The same
        ' empty check picks the Delete overload in every Purge method.
        If Plugin.sRegardingSearched <> "" Then
            If Plugin.bStartRegarding = True Then
                fs.WriteLine("Regarding: Start with '" & Plugin.sRegardingSearched & "'")
            Else
                fs.WriteLine("Regarding: Contains '" & Plugin.sRegardingSearched & "'")
            End If
        End If

        ' A target value outside the three listed cases writes no target line.
        Select Case Plugin.iLookup
            Case Plugin.Lookup.CurrentRecord
                fs.WriteLine("Target: Current record")
            Case Plugin.Lookup.CurrentLookup
                fs.WriteLine("Target: Current lookup")
            Case Plugin.Lookup.All
                fs.WriteLine("Target: All records")
        End Select

    End Sub

#Region "Contact records"

    ''' <summary>
    ''' Purges notes or histories of contacts. The outer branch picks notes or histories, and the
    ''' inner Select picks which contacts. For each contact, the regarding settings choose among
    ''' three overloads: none (delete every item the filter returns), starts with, or contains.
    ''' After the loops it shows failure messages, writes the totals, closes the log and refreshes
    ''' the views.
    ''' </summary>
    Private Sub PurgeContact()

        Dim i, n As Integer
        Dim sTemp As String
        Dim aContacts, aContactsLoop As ContactList

        If Plugin.iType = Plugin.RecordType.Notes Then

            Select Case Plugin.iLookup

                Case Plugin.Lookup.CurrentRecord

                    ' Current-record mode processes one contact and sets the bar to 100 before
                    ' deleting. It has no cancellation check.
                    aContact = Plugin.ACTAPPL.ApplicationState.CurrentContact
                    frm.UpdatelblContactCount("1 contact record scanned.")
                    frm.UpdatePB(100)

                    If Plugin.sRegardingSearched = "" Then 'No regarding specified
                        DeleteContactNotes(aContact)
                    ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                        DeleteContactNotes(aContact, Plugin.sRegardingSearched, True)
                    Else 'Start with option selected
                        DeleteContactNotes(aContact, Plugin.sRegardingSearched)
                    End If

                    fs.WriteLine("1 contact record processed: " & aContact.ToString)

                Case Plugin.Lookup.CurrentLookup

                    aContacts = Plugin.ACTAPPL.ApplicationState.CurrentContactList
                    n = aContacts.Count
                    ' The count logged here is the size of the lookup, written before the loop, so
                    ' a cancelled run still logs the full count.
                    fs.WriteLine("Current lookup processed: " & aContacts.Count & " contact records processed.")

                    For i = 0 To aContacts.Count - 1

                        aContact = aContacts(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteContactNotes(aContact)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteContactNotes(aContact, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteContactNotes(aContact, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " contact records scanned.")
                        ' Progress is the percentage of contacts done, rounded by CInt. Example:
                        ' with n = 3 the bar moves to 33, 67 and 100. An empty lookup never enters
                        ' the loop, so n = 0 is never divided by.
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        ' Cancellation is checked after each contact is finished and shown. Exit
                        ' Select leaves both the loop and the Select, and the summary below still
                        ' runs.
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

                Case Plugin.Lookup.All

                    ' Same loop as current-lookup mode, bounded by n, which is read once from
                    ' CurrentContactList before the loop starts.
                    aContactsLoop = Plugin.ACTAPPL.ApplicationState.CurrentContactList
                    n = aContactsLoop.Count
                    fs.WriteLine("All records processed: " & aContactsLoop.Count & " contact records processed.")

                    For i = 0 To n - 1

                        aContact = aContactsLoop(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteContactNotes(aContact)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteContactNotes(aContact, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteContactNotes(aContact, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " contact records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

            End Select

        Else

            ' The history branch mirrors the notes branch step for step, calling
            ' DeleteContactHistories instead of DeleteContactNotes.
            Select Case Plugin.iLookup

                Case Plugin.Lookup.CurrentRecord

                    aContact = Plugin.ACTAPPL.ApplicationState.CurrentContact
                    frm.UpdatelblContactCount("1 contact record scanned.")
                    frm.UpdatePB(100)

                    If Plugin.sRegardingSearched = "" Then 'No regarding specified
                        DeleteContactHistories(aContact)
                    ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                        DeleteContactHistories(aContact, Plugin.sRegardingSearched, True)
                    Else 'Start with option selected
                        DeleteContactHistories(aContact, Plugin.sRegardingSearched)
                    End If

                    fs.WriteLine("1 contact record processed: " & aContact.ToString)

                Case Plugin.Lookup.CurrentLookup

                    aContacts = Plugin.ACTAPPL.ApplicationState.CurrentContactList
                    n = aContacts.Count
                    fs.WriteLine("Current lookup processed: " & aContacts.Count & " contact records processed.")

                    For i = 0 To aContacts.Count - 1

                        aContact = aContacts(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteContactHistories(aContact)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteContactHistories(aContact, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteContactHistories(aContact, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " contact records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

                Case Plugin.Lookup.All

                    aContactsLoop = Plugin.ACTAPPL.ApplicationState.CurrentContactList
                    n = aContactsLoop.Count
                    fs.WriteLine("All records processed: " & aContactsLoop.Count & " contact records processed.")

                    For i = 0 To n - 1

                        aContact = aContactsLoop(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteContactHistories(aContact)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteContactHistories(aContact, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteContactHistories(aContact, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " contact records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

            End Select

        End If

        ' The loops have finished or been cancelled at this point. The Cancel button is relabelled
        ' OK before any message box appears.
        frm.UpdatebtnCancel("OK")

        ' Item-level failures (CountNotDelete) and record-level failures (CountNotDeleteRecord)
        ' each get their own message, so both, one or neither may appear. The details are written
        ' only to the log.
        If CountNotDelete > 0 Then

            If Plugin.iType = Plugin.RecordType.Notes Then
                sTemp = "Due to an ACT! error, Purge History was unable to delete " & CountNotDelete & " note records." & vbCr & "Consult the log file for more details."
            Else
                sTemp = "Due to an ACT! error, Purge History was unable to delete " & CountNotDelete & " history records." & vbCr & "Consult the log file for more details."
            End If
            MessageBox.Show(sTemp, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        If CountNotDeleteRecord > 0 Then

            If Plugin.iType = Plugin.RecordType.Notes Then
                sTemp = "Due to an ACT! error, Purge History was unable to delete notes for " & CountNotDeleteRecord & " records." & vbCr & "Consult the log file for more details."
            Else
                sTemp = "Due to an ACT! error, Purge History was unable to delete histories for " & CountNotDeleteRecord & " records." & vbCr & "Consult the log file for more details."
            End If
            MessageBox.Show(sTemp, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' The totals are written and the log is closed before the views are refreshed. Start's
        ' Finally then closes it again, which has no further effect.
        fs.WriteLine(CountDeleted & " history records deleted.")
        fs.WriteLine(cUnderline)
        fs.WriteLine("")
        fs.WriteLine("")
        fs.Close()

        ' A failed refresh is reported but does not undo or repeat the purge, because the
        ' deletions have already been made.
        Try
            frm.RefreshViews("")
        Catch ex As Exception
            MessageBox.Show("ACT! returned an error while trying to refresh all views." & vbCr & _
            "The purge operation was completed properly but all views might not be up-to-date. Re-start ACT! if you want to be sure to have updated views", _
            Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try


    End Sub

#Region "Contact Histories"

    ''' <summary>
    ''' No regarding filter. It fetches the contact's histories through the filter from
    ''' GetHistoryFilter, sorted by hSort, and passes each one to DeleteContactHRecord. A fetch
    ''' failure counts the contact once in CountNotDeleteRecord and logs the exception message.
    ''' </summary>
    Private Sub DeleteContactHistories(ByVal Contact As Contact)

        Dim y As HistoryList
        Dim i As Integer

        Try
            ' DeleteContactHRecord catches its own errors, so one history that fails to delete
            ' does not stop the loop over the rest.
            y = Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, Contact, GetHistoryFilter)

            For i = 0 To y.Count - 1
                DeleteContactHRecord(y(i), Contact)
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete history records for '" & Contact.ToString & "'. " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Starts-with filter. A history matches when the plain text of its Regarding begins with the
    ''' search text, ignoring case. Example: searching 'call' matches 'Call back' (InStr returns 1)
    ''' but not 'Follow-up call' (InStr returns 11).
    ''' </summary>
    Private Sub DeleteContactHistories(ByVal Contact As Contact, ByVal Regarding As String)

        Dim y As HistoryList
        Dim i As Integer

        ' Only the fetch is guarded here. If it fails, the contact is counted once and the method
        ' returns, since there is no list to scan.
        Try
            y = Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, Contact, GetHistoryFilter)
        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete history records for '" & Contact.ToString & "'. " & ex.Message)
            Exit Sub
        End Try

        For i = 0 To y.Count - 1
            Try
                ' Regarding is loaded as RTF to get its plain text. Assigning a string that is not
                ' valid RTF throws, and the Catch below then tests the raw Regarding instead, so
                ' plain-text regardings are still matched.
                rtfTextbox.Rtf = y(i).Regarding
                If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) = 1 Then ' We have a match
                    Try
                        DeleteContactHRecord(y(i), Contact)
                    Catch ex As Exception
                        CountNotDeleteRecord = CountNotDeleteRecord + 1
                        fs.WriteLine("Unable to delete history records for '" & Contact.ToString & "'. " & ex.Message)
                    End Try
                End If

            Catch
                If InStr(y(i).Regarding, Regarding, CompareMethod.Text) = 1 Then ' We have a match
                    Try
                        DeleteContactHRecord(y(i), Contact)
                    Catch ex As Exception
                        CountNotDeleteRecord = CountNotDeleteRecord + 1
                        fs.WriteLine("Unable to delete history records for '" & Contact.ToString & "'. " & ex.Message)
                    End Try
                End If

            End Try
        Next

    End Sub

    ''' <summary>
    ''' Contains filter, where the search text &lt;BLANK&gt; in any letter case means an empty
    ''' regarding. Each history goes through the same RTF-then-raw-text fallback as the starts-with
    ''' overload.
    ''' </summary>
    Private Sub DeleteContactHistories(ByVal Contact As Contact, ByVal Regarding As String, ByVal Contains As Boolean)

        Dim y As HistoryList
        Dim i As Integer
        Dim sTemp As String

        Try
            y = Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, Contact, GetHistoryFilter)
        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete history records for '" & Contact.ToString & "'. " & ex.Message)
            Exit Sub
        End Try
        sTemp = Regarding.ToUpper

        ' ToUpper lets '<blank>' or '<Blank>' select this branch as well. In this branch, only
        ' histories whose regarding is empty are deleted, and the search text itself is not looked
        ' for.
        If sTemp = "<BLANK>" Then ' Contains empty regarding

            For i = 0 To y.Count - 1
                Try
                    rtfTextbox.Rtf = y(i).Regarding
                    ' An empty plain text after RTF conversion counts as a blank regarding. The
                    ' fallback below checks the raw Regarding for an empty string.
                    If rtfTextbox.Text = "" Then
                        Try
                            DeleteContactHRecord(y(i), Contact)
                        Catch ex As Exception
                            CountNotDeleteRecord = CountNotDeleteRecord + 1
                            fs.WriteLine("Unable to delete history records for '" & Contact.ToString & "'. " & ex.Message)
                        End Try
                    End If
                Catch
                    If y(i).Regarding = "" Then ' We have a match
                        Try
                            DeleteContactHRecord(y(i), Contact)
                        Catch ex As Exception
                            CountNotDeleteRecord = CountNotDeleteRecord + 1
                            fs.WriteLine("Unable to delete history records for '" & Contact.ToString & "'. " & ex.Message)
                        End Try
                    End If
                End Try
            Next

        Else

            For i = 0 To y.Count - 1
                Try
                    rtfTextbox.Rtf = y(i).Regarding
                    ' A match at any position counts, meaning InStr is greater than zero. Example:
                    ' searching 'call' matches both 'Call back' and 'Follow-up call'.
                    If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) > 0 Then
                        Try
                            DeleteContactHRecord(y(i), Contact)
                        Catch ex As Exception
                            CountNotDeleteRecord = CountNotDeleteRecord + 1
                            fs.WriteLine("Unable to delete history records for '" & Contact.ToString & "'. " & ex.Message)
                        End Try
                    End If
                Catch
                    If InStr(y(i).Regarding, Regarding, CompareMethod.Text) > 0 Then
                        Try
                            DeleteContactHRecord(y(i), Contact)
                        Catch ex As Exception
                            CountNotDeleteRecord = CountNotDeleteRecord + 1
                            fs.WriteLine("Unable to delete history records for '" & Contact.ToString & "'. " & ex.Message)
                        End Try
                    End If
                End Try
            Next

        End If

    End Sub

    ''' <summary>
    ''' Deletes one contact history through the form rather than directly through the framework.
    ''' CountDeleted rises only when DeleteHistoryRecord returns normally. A throw raises
    ''' CountNotDelete instead and logs the raw Regarding together with the contact.
    ''' </summary>
    Private Sub DeleteContactHRecord(ByVal hRecord As History, ByVal Record As Contact)
        Try
            frm.DeleteHistoryRecord(hRecord)
            CountDeleted = CountDeleted + 1
            frm.UpdatelblHistoryCount(CountDeleted & " history records deleted.")
        Catch ex As Exception
            CountNotDelete = CountNotDelete + 1
            fs.WriteLine("Unable to delete '" & hRecord.Regarding & "' history record of '" & Record.ToString & "'. " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Contact Notes"

    ''' <summary>
    ''' Note counterpart of DeleteContactHistories with no regarding filter. Every note that
    ''' GetNotes returns under the GetNotesFilter filter is handed to DeleteContactNRecord.
    ''' </summary>
    Private Sub DeleteContactNotes(ByVal Contact As Contact)

        Dim y As NoteList
        Dim i As Integer

        Try
            y = Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Contact, GetNotesFilter)

            For i = 0 To y.Count - 1
                DeleteContactNRecord(y(i), Contact)
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete notes for '" & Contact.ToString & "'. " & ex.Message)
        End Try

    End Sub

    'Delete all notes matching Regarding
    Private Sub DeleteContactNotes(ByVal Contact As Contact, ByVal Regarding As String)

        Dim y As NoteList
        Dim i As Integer

        Try
            y = Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Contact, GetNotesFilter)

            For i = 0 To y.Count - 1
                ' Notes have no raw-text fallback. If NoteText is not valid RTF, the assignment
                ' throws to the outer Catch, the contact is counted in CountNotDeleteRecord, and
                ' its remaining notes are not scanned.
                rtfTextbox.Rtf = y(i).NoteText
                ' The note text itself is compared, using the same case-insensitive starts-with
                ' test as for history regardings.
                If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) = 1 Then
                    DeleteContactNRecord(y(i), Contact)
                End If
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete notes for '" & Contact.ToString & "'. " & ex.Message)
        End Try

    End Sub

    'Delete all notes containing Regarding
    Private Sub DeleteContactNotes(ByVal Contact As Contact, ByVal Regarding As String, ByVal Contains As Boolean)

        Dim y As NoteList
        Dim i As Integer
        Dim sTemp As String

        Try
            y = Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Contact, GetNotesFilter)
            sTemp = Regarding.ToUpper
            ' '<BLANK>' in any letter case selects notes whose plain text is empty. Any other
            ' search text deletes each note that contains it anywhere, ignoring case.
            If sTemp = "<BLANK>" Then 'Delete all notes with empty regarding
                For i = 0 To y.Count - 1
                    rtfTextbox.Rtf = y(i).NoteText
                    If rtfTextbox.Text = "" Then
                        DeleteContactNRecord(y(i), Contact)
                    End If
                Next

            Else 'Delete all notes containing Regarding

                For i = 0 To y.Count - 1
                    rtfTextbox.Rtf = y(i).NoteText
                    If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) > 0 Then
                        DeleteContactNRecord(y(i), Contact)
                    End If
                Next
            End If

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete notes for '" & Contact.ToString & "'. " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes one contact note through the form. On failure, the note text is converted to plain
    ''' text for the log line inside its own Try, so a note that is not valid RTF loses only its log
    ''' line and is still counted in CountNotDelete.
    ''' </summary>
    Private Sub DeleteContactNRecord(ByVal n As Note, ByVal c As Contact)

        Try
            frm.DeleteNoteRecordForContact(c, n)
            CountDeleted = CountDeleted + 1
            frm.UpdatelblHistoryCount(CountDeleted & " notes deleted.")
        Catch ex As Exception
            CountNotDelete = CountNotDelete + 1
            Try
                rtfTextbox.Rtf = n.NoteText
                fs.WriteLine("Unable to delete '" & rtfTextbox.Text & "' note of '" & c.ToString & "'. " & ex.Message)
            Catch
            End Try
        End Try

    End Sub

#End Region
#End Region

#Region "Groups"

    ''' <summary>
    ''' Group counterpart of PurgeContact. It has the same notes or histories branch, the same three
    ''' target modes, and the same progress, cancellation and summary steps. Items are fetched with
    ''' AggregationType.OneToOne.
    ''' </summary>
    Private Sub PurgeGroup()

        Dim i, n As Integer
        Dim sMsg1, sMsg2 As String
        Dim g, g1, g2, g3 As GroupList

        If Plugin.iType = Plugin.RecordType.Notes Then

            Select Case Plugin.iLookup

                Case Plugin.Lookup.CurrentRecord

                    aGroup = Plugin.ACTAPPL.ApplicationState.CurrentGroup
                    frm.UpdatelblContactCount("1 group record scanned.")
                    frm.UpdatePB(100)

                    If Plugin.sRegardingSearched = "" Then 'No regarding specified
                        DeleteGroupNotes(aGroup)
                    ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                        DeleteGroupNotes(aGroup, Plugin.sRegardingSearched, True)
                    Else 'Start with option selected
                        DeleteGroupNotes(aGroup, Plugin.sRegardingSearched)
                    End If

                    fs.WriteLine("1 group record processed: " & aGroup.ToString)

                Case Plugin.Lookup.CurrentLookup

                    g = Plugin.ACTAPPL.ApplicationState.CurrentGroupList
                    n = g.Count
                    fs.WriteLine("Current lookup processed: " & g.Count & " group records processed.")

                    For i = 0 To g.Count - 1

                        aGroup = g(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteGroupNotes(aGroup)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteGroupNotes(aGroup, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteGroupNotes(aGroup, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " group records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

                Case Plugin.Lookup.All

                    ' All-records mode calls LookupAllGroups before reading CurrentGroupList. The
                    ' read must come after that call, since the list is taken from the application
                    ' state.
                    Plugin.ACTAPPL.UILookupManager.LookupAllGroups()
                    g2 = Plugin.ACTAPPL.ApplicationState.CurrentGroupList
                    n = g2.Count
                    fs.WriteLine("All records processed: " & g2.Count & " group records processed.")

                    For i = 0 To n - 1

                        aGroup = g2(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteGroupNotes(aGroup)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteGroupNotes(aGroup, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteGroupNotes(aGroup, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " group records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

            End Select

        Else

            ' The history branch mirrors the notes branch above, calling DeleteGroupHistories for
            ' each group.
            Select Case Plugin.iLookup

                Case Plugin.Lookup.CurrentRecord

                    aGroup = Plugin.ACTAPPL.ApplicationState.CurrentGroup
                    frm.UpdatelblContactCount("1 group record scanned.")
                    frm.UpdatePB(100)

                    If Plugin.sRegardingSearched = "" Then 'No regarding specified
                        DeleteGroupHistories(aGroup)
                    ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                        DeleteGroupHistories(aGroup, Plugin.sRegardingSearched, True)
                    Else 'Start with option selected
                        DeleteGroupHistories(aGroup, Plugin.sRegardingSearched)
                    End If

                    fs.WriteLine("1 group record processed: " & aGroup.ToString)

                Case Plugin.Lookup.CurrentLookup

                    g1 = Plugin.ACTAPPL.ApplicationState.CurrentGroupList
                    n = g1.Count
                    fs.WriteLine("Current lookup processed: " & g1.Count & " group records processed.")

                    For i = 0 To g1.Count - 1

                        aGroup = g1(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteGroupHistories(aGroup)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteGroupHistories(aGroup, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteGroupHistories(aGroup, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " group records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

                Case Plugin.Lookup.All

                    Plugin.ACTAPPL.UILookupManager.LookupAllGroups()
                    g3 = Plugin.ACTAPPL.ApplicationState.CurrentGroupList
                    n = g3.Count
                    fs.WriteLine("All records processed: " & g3.Count & " group records processed.")

                    For i = 0 To n - 1

                        aGroup = g3(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteGroupHistories(aGroup)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteGroupHistories(aGroup, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteGroupHistories(aGroup, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " group records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next
            End Select

        End If

        ' From here the steps match the end of PurgeContact: relabel the button, show failure
        ' messages, write totals to the log, close it, then refresh the views inside a guard.
        frm.UpdatebtnCancel("OK")

        If CountNotDelete > 0 Then
            sMsg1 = "Due to an ACT! error, Purge History was unable to delete " & CountNotDelete & " history records."
            MessageBox.Show(sMsg1, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        If CountNotDeleteRecord > 0 Then
            sMsg2 = "Due to an ACT! error, Purge History was unable to delete histories for " & CountNotDeleteRecord & " records." & vbCr & "Consult the log file for more details."
            MessageBox.Show(sMsg2, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        fs.WriteLine(CountDeleted & " history records deleted.")
        fs.WriteLine(cUnderline)
        fs.WriteLine("")
        fs.WriteLine("")
        fs.Close()

        Try
            frm.RefreshViews("")
        Catch ex As Exception
            MessageBox.Show("ACT! returned an error while trying to refresh all views." & vbCr & _
            "The purge operation was completed properly but all views might not be up-to-date. Re-start ACT! if you want to be sure to have updated views", _
            Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

#Region "Group Histories"

    ''' <summary>
    ''' Fetches the group's histories with the OneToOne aggregation under the GetHistoryFilter
    ''' filter, then deletes each one through DeleteGroupHRecord. The fetch-failure log line names
    ''' the group but leaves out the exception message.
    ''' </summary>
    Private Sub DeleteGroupHistories(ByVal group As Group)

        Dim y As HistoryList
        Dim i As Integer

        Try
            y = Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, group, AggregationType.OneToOne, GetHistoryFilter, False)

            For i = 0 To y.Count - 1
                DeleteGroupHRecord(y(i), group)
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete history records for '" & group.ToString & "'.")
        End Try


    End Sub

    'Delete all histories matching Regarding
    Private Sub DeleteGroupHistories(ByVal group As Group, ByVal Regarding As String)

        Dim y As HistoryList
        Dim i As Integer

        Try
            y = Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, group, AggregationType.OneToOne, GetHistoryFilter, False)

            For i = 0 To y.Count - 1
                ' A Regarding that is not valid RTF throws here to the outer Catch. That Catch
                ' counts the group once and abandons its remaining histories, because the group
                ' methods have no raw-text fallback.
                rtfTextbox.Rtf = y(i).Regarding
                If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) = 1 Then
                    DeleteGroupHRecord(y(i), group)
                End If
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete history records for '" & group.ToString & "'.")
        End Try

    End Sub

    'Delete all group's histories containing Regarding
    Private Sub DeleteGroupHistories(ByVal Group As Group, ByVal Regarding As String, ByVal Contains As Boolean)

        Dim y As HistoryList
        Dim i As Integer
        Dim sTemp As String

        Try
            y = Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, group, AggregationType.OneToOne, GetHistoryFilter, False)
            sTemp = Regarding.ToUpper
            ' '<BLANK>' in any letter case selects empty plain-text regardings. Any other text is
            ' matched anywhere in the regarding, ignoring case.
            If sTemp = "<BLANK>" Then 'Delete all group's histories with empty regarding

                For i = 0 To y.Count - 1
                    rtfTextbox.Rtf = y(i).Regarding
                    If rtfTextbox.Text = "" Then
                        DeleteGroupHRecord(y(i), group)
                    End If
                Next

            Else 'Delete all group's histories containing Regarding

                For i = 0 To y.Count - 1
                    rtfTextbox.Rtf = y(i).Regarding
                    If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) > 0 Then
                        DeleteGroupHRecord(y(i), group)
                    End If
                Next

            End If

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete history records for '" & Group.ToString & "'.")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes one group history directly through Histories.DeleteHistory, counting success in
    ''' CountDeleted and failure in CountNotDelete.
    ''' </summary>
    Private Sub DeleteGroupHRecord(ByVal hRecord As History, ByVal Record As Group)

        Try
            Plugin.ACTAPPL.ActFramework.Histories.DeleteHistory(hRecord)
            CountDeleted = CountDeleted + 1
            frm.UpdatelblHistoryCount(CountDeleted & " history records deleted.")
        Catch ex As Exception
            CountNotDelete = CountNotDelete + 1
            fs.WriteLine("Unable to delete '" & hRecord.Regarding & "' history record of '" & Record.ToString & "'.")
        End Try

    End Sub

#End Region

#Region "Group Notes"

    ''' <summary>
    ''' Note counterpart for groups. Every note that GetNotes returns for the group under
    ''' GetNotesFilter is deleted through DeleteGroupNRecord.
    ''' </summary>
    Private Sub DeleteGroupNotes(ByVal group As Group)

        Dim y As NoteList
        Dim i As Integer

        Try
            y = Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, group, AggregationType.OneToOne, GetNotesFilter)

            For i = 0 To y.Count - 1
                DeleteGroupNRecord(y(i), group)
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete notes for '" & group.ToString & "'.")
        End Try

    End Sub

    'Delete all group's notes matching Regarding
    Private Sub DeleteGroupNotes(ByVal group As Group, ByVal Regarding As String)

        Dim y As NoteList
        Dim i As Integer

        Try
            y = Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, group, AggregationType.OneToOne, GetNotesFilter)
            For i = 0 To y.Count - 1
                rtfTextbox.Rtf = y(i).NoteText
                ' Starts-with test on the plain note text: InStr must return 1, ignoring case.
                If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) = 1 Then
                    DeleteGroupNRecord(y(i), group)
                End If
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete notes for '" & group.ToString & "'.")
        End Try

    End Sub

    'Delete all group's notes containing Regarding
    Private Sub DeleteGroupNotes(ByVal group As Group, ByVal Regarding As String, ByVal Contains As Boolean)

        ' Contains overload for group notes, where '<BLANK>' selects notes whose plain text is
        ' empty. Invalid RTF ends the scan for this group through the outer Catch.
        Dim y As NoteList
        Dim i As Integer
        Dim sTemp As String

        Try
            y = Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, group, AggregationType.OneToOne, GetNotesFilter)
            sTemp = Regarding.ToUpper
            If sTemp = "<BLANK>" Then 'Delete all group's notes with empty regarding

                For i = 0 To y.Count - 1
                    rtfTextbox.Rtf = y(i).NoteText
                    If rtfTextbox.Text = "" Then
                        DeleteGroupNRecord(y(i), group)
                    End If
                Next

            Else 'Delete all group's notes containing Regarding

                For i = 0 To y.Count - 1
                    rtfTextbox.Rtf = y(i).NoteText
                    If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) > 0 Then
                        DeleteGroupNRecord(y(i), group)
                    End If
                Next

            End If

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete notes for '" & group.ToString & "'.")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes one group note through the form. The failure log line writes NoteText as stored,
    ''' without RTF conversion.
    ''' </summary>
    Private Sub DeleteGroupNRecord(ByVal n As Note, ByVal g As Group)
        Try
            frm.DeleteNoteRecordForGroup(g, n)
            CountDeleted = CountDeleted + 1
            frm.UpdatelblHistoryCount(CountDeleted & " notes deleted.")
        Catch ex As Exception
            CountNotDelete = CountNotDelete + 1
            fs.WriteLine("Unable to delete '" & n.NoteText & "' note of '" & g.ToString & "'.")
        End Try

    End Sub

#End Region
#End Region

#Region "Companies"

    'Same as contacts

    Private Sub PurgeCompany()

        ' PurgeCompany follows PurgeContact and PurgeGroup step for step: notes or histories, then
        ' the current record, the current lookup or all companies. Progress is updated and
        ' cancellation checked after each company, and the run ends with the same closing summary.
        Dim i, n As Integer
        Dim sMsg1, sMsg2 As String
        Dim g, g2, g3, g1 As CompanyList

        If Plugin.iType = Plugin.RecordType.Notes Then

            Select Case Plugin.iLookup

                Case Plugin.Lookup.CurrentRecord

                    frm.UpdatelblContactCount("1 company record scanned.")
                    frm.UpdatePB(100)
                    aCompany = Plugin.ACTAPPL.ApplicationState.CurrentCompany

                    If Plugin.sRegardingSearched = "" Then 'No regarding specified
                        DeleteCompanyNotes(aCompany)
                    ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                        DeleteCompanyNotes(aCompany, Plugin.sRegardingSearched, True)
                    Else 'Start with option selected
                        DeleteCompanyNotes(aCompany, Plugin.sRegardingSearched)
                    End If

                    fs.WriteLine("1 company record processed: " & aCompany.ToString)

                Case Plugin.Lookup.CurrentLookup

                    ' n is read once and used for both the loop and the percentage, so with n = 4
                    ' the bar reads 25, 50, 75 and 100.
                    g3 = Plugin.ACTAPPL.ApplicationState.CurrentCompanyList
                    n = g3.Count
                    fs.WriteLine("All records processed: " & g3.Count & " company records processed.")

                    For i = 0 To n - 1

                        aCompany = g3(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteCompanyNotes(aCompany)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteCompanyNotes(aCompany, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteCompanyNotes(aCompany, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " company records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

                Case Plugin.Lookup.All

                    ' LookupAllCompanies runs before CurrentCompanyList is read, as the
                    ' all-records path for groups does with LookupAllGroups.
                    Plugin.ACTAPPL.UILookupManager.LookupAllCompanies()
                    g2 = Plugin.ACTAPPL.ApplicationState.CurrentCompanyList
                    n = g2.Count
                    fs.WriteLine("All records processed: " & g2.Count & " company records processed.")

                    For i = 0 To n - 1

                        aCompany = g2(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteCompanyNotes(aCompany)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteCompanyNotes(aCompany, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteCompanyNotes(aCompany, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " company records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

            End Select

        Else

            ' History branch for companies, identical in shape to the notes branch above but
            ' calling DeleteCompanyHistories.
            Select Case Plugin.iLookup

                Case Plugin.Lookup.CurrentRecord

                    frm.UpdatelblContactCount("1 company record scanned.")
                    frm.UpdatePB(100)
                    aCompany = Plugin.ACTAPPL.ApplicationState.CurrentCompany

                    If Plugin.sRegardingSearched = "" Then 'No regarding specified
                        DeleteCompanyHistories(aCompany)
                    ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                        DeleteCompanyHistories(aCompany, Plugin.sRegardingSearched, True)
                    Else 'Start with option selected
                        DeleteCompanyHistories(aCompany, Plugin.sRegardingSearched)
                    End If

                    fs.WriteLine("1 company record processed: " & aCompany.ToString)

                Case Plugin.Lookup.CurrentLookup

                    g2 = Plugin.ACTAPPL.ApplicationState.CurrentCompanyList
                    n = g2.Count
                    fs.WriteLine("All records processed: " & g2.Count & " company records processed.")

                    For i = 0 To n - 1

                        aCompany = g2(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteCompanyHistories(aCompany)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteCompanyHistories(aCompany, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteCompanyHistories(aCompany, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " company records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

                Case Plugin.Lookup.All

                    Plugin.ACTAPPL.UILookupManager.LookupAllCompanies()
                    g1 = Plugin.ACTAPPL.ApplicationState.CurrentCompanyList
                    n = g1.Count
                    fs.WriteLine("All records processed: " & g1.Count & " company records processed.")

                    For i = 0 To n - 1

                        aCompany = g1(i)
                        If Plugin.sRegardingSearched = "" Then 'No regarding specified
                            DeleteCompanyHistories(aCompany)
                        ElseIf Plugin.bStartRegarding = False Then 'Contains option selected
                            DeleteCompanyHistories(aCompany, Plugin.sRegardingSearched, True)
                        Else 'Start with option selected
                            DeleteCompanyHistories(aCompany, Plugin.sRegardingSearched)
                        End If

                        frm.UpdatelblContactCount(i + 1 & " company records scanned.")
                        frm.UpdatePB(CInt(100 * (i + 1) / n))
                        If Plugin.OperationCancelled = True Then Exit Select

                    Next

            End Select

        End If

        ' Summary, log close and guarded refresh, in the same order as at the end of PurgeContact.
        frm.UpdatebtnCancel("OK")

        If CountNotDelete > 0 Then
            sMsg1 = "Due to an ACT! error, Purge History was unable to delete " & CountNotDelete & " history records."
            MessageBox.Show(sMsg1, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        If CountNotDeleteRecord > 0 Then
            sMsg2 = "Due to an ACT! error, Purge History was unable to delete histories for " & CountNotDeleteRecord & " records." & vbCr & "Consult the log file for more details."
            MessageBox.Show(sMsg2, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        fs.WriteLine(CountDeleted & " history records deleted.")
        fs.WriteLine(cUnderline)
        fs.WriteLine("")
        fs.WriteLine("")
        fs.Close()

        Try
            frm.RefreshViews("")
        Catch ex As Exception
            MessageBox.Show("ACT! returned an error while trying to refresh all views." & vbCr & _
            "The purge operation was completed properly but all views might not be up-to-date. Re-start ACT! if you want to be sure to have updated views", _
            Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Fetches the company's histories with the OneToOne aggregation under GetHistoryFilter and
    ''' deletes each one through DeleteCompanyHRecord. A fetch failure counts the company once.
    ''' </summary>
    Private Sub DeleteCompanyHistories(ByVal Company As Company)

        Dim y As HistoryList
        Dim i As Integer

        Try
            y = Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, Company, AggregationType.OneToOne, GetHistoryFilter, False)

            For i = 0 To y.Count - 1
                DeleteCompanyHRecord(y(i), Company)
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete history records for '" & Company.ToString & "'.")
        End Try

    End Sub

    'Delete all histories matching Regarding
    Private Sub DeleteCompanyHistories(ByVal Company As Company, ByVal Regarding As String)

        Dim y As HistoryList
        Dim i As Integer

        Try
            y = Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, Company, AggregationType.OneToOne, GetHistoryFilter, False)

            For i = 0 To y.Count - 1
                rtfTextbox.Rtf = y(i).Regarding
                ' Starts-with match on the plain regarding text. A regarding that is not valid RTF
                ' throws to the outer Catch and ends the scan for this company.
                If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) = 1 Then
                    DeleteCompanyHRecord(y(i), Company)
                End If
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete history records for '" & Company.ToString & "'.")
        End Try

    End Sub

    'Delete all company's histories containing Regarding
    Private Sub DeleteCompanyHistories(ByVal Company As Company, ByVal Regarding As String, ByVal Contains As Boolean)

        Dim y As HistoryList
        Dim i As Integer
        Dim sTemp As String

        Try
            y = Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, Company, AggregationType.OneToOne, GetHistoryFilter, False)
            sTemp = Regarding.ToUpper
            ' Same '<BLANK>' rule as the other contains overloads: upper-casing lets any letter
            ' case choose the empty-regarding branch.
            If sTemp = "<BLANK>" Then 'Delete all company's histories with empty regarding

                For i = 0 To y.Count - 1
                    rtfTextbox.Rtf = y(i).Regarding
                    If rtfTextbox.Text = "" Then
                        DeleteCompanyHRecord(y(i), Company)
                    End If
                Next

            Else 'Delete all company's histories containing Regarding

                For i = 0 To y.Count - 1
                    rtfTextbox.Rtf = y(i).Regarding
                    If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) > 0 Then
                        DeleteCompanyHRecord(y(i), Company)
                    End If
                Next

            End If

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete history records for '" & Company.ToString & "'.")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes one company history directly through Histories.DeleteHistory, updating the shared
    ''' counters and the form's count label.
    ''' </summary>
    Private Sub DeleteCompanyHRecord(ByVal hRecord As History, ByVal Record As Company)

        Try
            Plugin.ACTAPPL.ActFramework.Histories.DeleteHistory(hRecord)
            CountDeleted = CountDeleted + 1
            frm.UpdatelblHistoryCount(CountDeleted & " history records deleted.")
        Catch ex As Exception
            CountNotDelete = CountNotDelete + 1
            fs.WriteLine("Unable to delete '" & hRecord.Regarding & "' history record of '" & Record.ToString & "'.")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every note that GetNotes returns for the company. This call passes a trailing False
    ''' argument, which the group note calls do not pass.
    ''' </summary>
    Private Sub DeleteCompanyNotes(ByVal Company As Company)

        Dim y As NoteList
        Dim i As Integer

        Try
            y = Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Company, AggregationType.OneToOne, GetNotesFilter, False)
            For i = 0 To y.Count - 1
                DeleteCompanyNRecord(y(i), Company)
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete notes for '" & Company.ToString & "'.")
        End Try

    End Sub

    'Delete all company's notes matching Regarding
    Private Sub DeleteCompanyNotes(ByVal Company As Company, ByVal Regarding As String)

        Dim y As NoteList
        Dim i As Integer

        Try
            y = Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Company, AggregationType.OneToOne, GetNotesFilter, False)

            For i = 0 To y.Count - 1
                rtfTextbox.Rtf = y(i).NoteText
                ' The plain note text must begin with the search text, ignoring case, for the note
                ' to be deleted.
                If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) = 1 Then
                    DeleteCompanyNRecord(y(i), Company)
                End If
            Next

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete notes for '" & Company.ToString & "'.")
        End Try
    End Sub

    'Delete all company's notes containing Regarding
    Private Sub DeleteCompanyNotes(ByVal Company As Company, ByVal Regarding As String, ByVal Contains As Boolean)

        ' Contains overload for company notes. A note that is not valid RTF stops the scan through
        ' the outer Catch and counts the company in CountNotDeleteRecord.
        Dim y As NoteList
        Dim i As Integer
        Dim sTemp As String

        Try
            y = Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Company, AggregationType.OneToOne, GetNotesFilter, False)
            sTemp = Regarding.ToUpper
            If sTemp = "<BLANK>" Then 'Delete all company's notes with empty regarding

                For i = 0 To y.Count - 1
                    rtfTextbox.Rtf = y(i).NoteText
                    If rtfTextbox.Text = "" Then
                        DeleteCompanyNRecord(y(i), Company)
                    End If
                Next

            Else 'Delete all company's notes containing Regarding

                For i = 0 To y.Count - 1
                    rtfTextbox.Rtf = y(i).NoteText
                    If InStr(rtfTextbox.Text, Regarding, CompareMethod.Text) > 0 Then
                        DeleteCompanyNRecord(y(i), Company)
                    End If
                Next

            End If

        Catch ex As Exception
            CountNotDeleteRecord = CountNotDeleteRecord + 1
            fs.WriteLine("Unable to delete notes for '" & Company.ToString & "'.")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes one company note through the form. Success raises CountDeleted and refreshes the
    ''' label; failure raises CountNotDelete and logs the note text as stored.
    ''' </summary>
    Private Sub DeleteCompanyNRecord(ByVal n As Note, ByVal cpy As Company)

        Try
            frm.DeleteNoteRecordForCompany(cpy, n)
            CountDeleted = CountDeleted + 1
            frm.UpdatelblHistoryCount(CountDeleted & " notes deleted.")
        Catch ex As Exception
            CountNotDelete = CountNotDelete + 1
            fs.WriteLine("Unable to delete '" & n.NoteText & "' note of '" & cpy.ToString & "'.")
        End Try

    End Sub

#End Region
#End Region

End Class
