' Counts the notes or histories attached to Act contacts, groups or companies and shows the totals
' in a report dialog, with the scan run on a separate thread. Go starts the thread, and Start
' picks the contact, group or company report from the view that is open. Each report sub reads the
' record type, lookup scope, history types and search text from shared Plugin settings. It loops
' over one record or a list and calls the matching Count function for each record, and for
' histories once per selected type, adding each result into a count array. Progress goes to frm
' while the loop runs, and the finished array is handed to frmReport after the loops end or are
' cancelled.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports System.ComponentModel
Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.Framework.Notes
Imports Act.Framework.Histories
Imports Fenmelix.ActControls

''' <summary>
''' Holds the state for one report run. frm must be assigned before Go is called, because every
''' report path writes progress to it and passes it to the frmReport constructor at the end.
''' </summary>
Public Class ThreadReport
    ''' <summary>
    ''' Worker thread created by Go; each call to Go creates and starts a new thread and overwrites
    ''' this reference.
    ''' </summary>
    Private thread As Threading.Thread
    ''' <summary>
    ''' Gets label text, a progress percentage and a new button caption from the worker thread
    ''' during and after the scan.
    ''' </summary>
    Public frm As FormPB
    ''' <summary>
    ''' Record being scanned at the moment. The report subs set it again for each list entry before
    ''' passing it to the Count functions.
    ''' </summary>
    Private aContact As Contact
    Private aGroup As Group
    Private aCompany As Company

    ''' <summary>
    ''' Sort keys for the history and note queries. Order has no effect on the results, since only
    ''' list sizes and per-item text tests are used.
    ''' </summary>
    Private hSortField As New HistoryFieldDescriptor(HistoryField.RegardingText)
    Private nSortField As New NoteFieldDescriptor(NoteField.NoteText)

    ''' <summary>
    ''' GetHistories and GetNotes take their sort criteria as arrays, so each single ascending
    ''' criterion is wrapped in a one-element array.
    ''' </summary>
    Private hSort() As HistorySortCriteria = _
        {New HistorySortCriteria(hSortField, ListSortDirection.Ascending)}
    Private nSort() As NoteSortCriteria = _
        {New NoteSortCriteria(nSortField, ListSortDirection.Ascending)}

    ''' <summary>
    ''' Length of the list being scanned. It is set before each list loop and is the divisor of the
    ''' progress percentage.
    ''' </summary>
    Private iTotal As Integer

    ''' <summary>
    ''' Shared RTF-to-text converter. Each text-matching Count function assigns a stored Regarding
    ''' or NoteText value to Rtf and reads Text back, so comparisons run on the visible text rather
    ''' than on RTF markup. One instance serves every record, and each assignment replaces the
    ''' previous content.
    ''' </summary>
    Private rtfTextbox As New RichTextBox

    ''' <summary>
    ''' Returns at once; the counting and the final modal report both run on the new thread.
    ''' IsBackground is never set, so it is a foreground thread and keeps the process alive until
    ''' the report dialog closes.
    ''' </summary>
    Public Sub Go()

        ' Start takes no arguments, so every input reaches the thread through fields such as frm
        ' and through Plugin state set beforehand.
        Dim threadStart As New Threading.ThreadStart(AddressOf Start)
        thread = New Threading.Thread(threadStart)
        thread.Start()

    End Sub

    ''' <summary>
    ''' Dispatches on the view open in the application, read once when the thread begins.
    ''' </summary>
    Private Sub Start()

        ' Detail and list views of the same entity share one report. Any other view matches no
        ' case, so nothing is scanned and no report appears.
        Select Case Common.CurrentView.GetCurrentView
            Case Common.CurrentView.ViewType.ContactDetail, Common.CurrentView.ViewType.ContactList
                ReportContact()
            Case Common.CurrentView.ViewType.GroupDetail, Common.CurrentView.ViewType.GroupList
                ReportGroup()
            Case Common.CurrentView.ViewType.CompanyDetail, Common.CurrentView.ViewType.CompanyList
                ReportCompany()
        End Select

    End Sub

#Region "Contact Report"

    ''' <summary>
    ''' Counts contact notes or histories for the current contact, the current lookup or the whole
    ''' contact list, then opens the report. The Count overload depends on the search text. Empty
    ''' text counts every record passing the filters. With bStartRegarding True, only texts that
    ''' begin with sRegardingSearched are counted. With it False, texts that contain it are counted
    ''' or, for &lt;BLANK&gt;, texts that are empty.
    ''' </summary>
    Private Sub ReportContact()

        ' One slot holds the notes total by default. When history types are selected, the array is
        ' resized to match them: three selected types give iCounts(0) to iCounts(2), one for each
        ' index that iCycler reaches below.
        Dim iCounts(0) As Integer
        If Not Plugin.sSelectedTypes Is Nothing Then
            ReDim iCounts(Plugin.sSelectedTypes.GetUpperBound(0))
        End If
        Dim iCycler As Integer

        ' iNotesCounter indexes the record list in every branch, the history ones included.
        ' iNotesCount only carries an interim notes total in the All branch.
        Dim iNotesCounter As Integer
        Dim iNotesCount As Integer

        ' Plugin.iType picks notes or histories. A value matching neither case leaves iCounts at
        ' zero, and the report still opens below.
        Select Case Plugin.iType
            Case Plugin.RecordType.Notes
                ' Plugin.iLookup picks the scope: the single open record, the current lookup list,
                ' or All.
                Select Case Plugin.iLookup
                    Case Plugin.Lookup.CurrentRecord
                        ' Single-record path. Progress is set straight to 100 percent before
                        ' counting, and there is no cancellation check because there is no loop.
                        aContact = Plugin.ACTAPPL.ApplicationState.CurrentContact
                        frm.UpdatelblContactCount("1 contact record " & _
                            "scanned.")
                        frm.UpdatePB(100)
                        ' Filters are built once here, while the list branches rebuild them for
                        ' each record inside the loop.
                        Dim ncFilters As IFilterCriteria() = GetNotesFilter()

                        ' Empty search text means no text test, so every note passing the filters
                        ' is counted.
                        If Plugin.sRegardingSearched = "" Then
                            iCounts(0) += CountContactNotes(aContact, _
                                ncFilters)
                        Else
                            ' Passing a fourth Boolean selects the overload that matches the text
                            ' anywhere or, for <BLANK>, matches empty text. The three-argument
                            ' call in the Else part matches only at the start.
                            If Not Plugin.bStartRegarding Then
                                iCounts(0) += CountContactNotes( _
                                aContact, ncFilters, Plugin.sRegardingSearched, _
                                Not Plugin.bStartRegarding)

                            Else
                                iCounts(0) += CountContactNotes( _
                                    aContact, ncFilters, Plugin.sRegardingSearched)
                            End If
                        End If

                    Case Plugin.Lookup.CurrentLookup
                        ' The contacts in the current lookup are read once from ApplicationState
                        ' and then indexed by position.
                        Dim cList As ContactList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentContactList
                        iTotal = cList.Count
                        ' With an empty list, iTotal - 1 is -1, so the loop body never runs and
                        ' the division by iTotal below is never reached.
                        For iNotesCounter = 0 To iTotal - 1

                            aContact = cList(iNotesCounter)

                            ' A fresh filter array is requested for each contact, although the
                            ' inputs stay the same across the loop.
                            Dim ncFilters As IFilterCriteria() = GetNotesFilter()

                            If Plugin.sRegardingSearched = "" Then
                                iCounts(0) += CountContactNotes( _
                                    aContact, ncFilters)
                            Else
                                If Not Plugin.bStartRegarding Then
                                    iCounts(0) += CountContactNotes( _
                                    aContact, ncFilters, Plugin.sRegardingSearched, _
                                    Not Plugin.bStartRegarding)

                                Else
                                    iCounts(0) += CountContactNotes( _
                                        aContact, ncFilters, Plugin.sRegardingSearched)
                                End If
                            End If

                            ' The tally shows how many contacts have been finished, counting from
                            ' one.
                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                                " contact records scanned.")
                            ' Progress uses floating division: with iTotal = 3, the first contact
                            ' gives 100 * 1 / 3 = 33.33... and the last gives exactly 100.
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)

                            ' Cancellation is checked only after a contact is fully counted and
                            ' shown, so the partial totals still reach the report opened after the
                            ' Select blocks.
                            If Plugin.OperationCancelled Then Exit For
                        Next iNotesCounter

                    Case Plugin.Lookup.All
                        ' The All scope for contacts reads ApplicationState.CurrentContactList as
                        ' it stands when the scan reaches this point.
                        Dim cList As ContactList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentContactList
                        iTotal = cList.Count

                        For iNotesCounter = 0 To iTotal - 1

                            aContact = cList(iNotesCounter)

                            Dim ncFilters As IFilterCriteria() = GetNotesFilter()

                            If Plugin.sRegardingSearched = "" Then
                                ' The per-contact total passes through iNotesCount before being
                                ' added, which gives the same sum as adding it directly.
                                iNotesCount = CountContactNotes( _
                                    aContact, ncFilters)
                                iCounts(0) += iNotesCount
                            Else
                                If Not Plugin.bStartRegarding Then
                                    iCounts(0) += CountContactNotes( _
                                    aContact, ncFilters, Plugin.sRegardingSearched, _
                                    Not Plugin.bStartRegarding)

                                Else
                                    iCounts(0) += CountContactNotes( _
                                        aContact, ncFilters, Plugin.sRegardingSearched)
                                End If
                            End If

                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                                " contact records scanned.")
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)

                            If Plugin.OperationCancelled Then Exit For
                        Next iNotesCounter

                End Select

            ' History path. Each selected type gets its own filter set and its own slot in
            ' iCounts, so one record is queried once for each type.
            Case Plugin.RecordType.History
                Select Case Plugin.iLookup
                    Case Plugin.Lookup.CurrentRecord
                        aContact = Plugin.ACTAPPL.ApplicationState.CurrentContact
                        frm.UpdatelblContactCount("1 contact record " & _
                            "scanned.")
                        frm.UpdatePB(100)
                        ' GetUpperBound is read from Plugin.sSelectedTypes directly, so this path
                        ' needs it set. iCounts was resized to the same bound at the top.
                        For iCycler = 0 To _
                            Plugin.sSelectedTypes.GetUpperBound(0)

                            ' Filters come from GetHistoryFilter for the type at this index, so
                            ' the count added to iCounts(iCycler) covers that type only.
                            Dim hFilters As IFilterCriteria() = _
                                GetHistoryFilter(Plugin.sSelectedTypes(iCycler))

                            If Plugin.sRegardingSearched = "" Then
                                iCounts(iCycler) += _
                                    CountContactHistories(aContact, _
                                    hFilters)
                            Else
                                ' Same selection of match rule as for notes, applied to each
                                ' history's Regarding text rather than note text.
                                If Not Plugin.bStartRegarding Then
                                    iCounts(iCycler) += CountContactHistories( _
                                    aContact, hFilters, Plugin.sRegardingSearched, _
                                    Not Plugin.bStartRegarding)
                                Else
                                    iCounts(iCycler) += _
                                        CountContactHistories(aContact, _
                                            hFilters, Plugin.sRegardingSearched)
                                End If
                            End If
                        Next iCycler

                    Case Plugin.Lookup.CurrentLookup
                        Dim cList As ContactList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentContactList
                        iTotal = cList.Count
                        ' The outer loop walks contacts and the inner loop walks selected types.
                        ' With 10 contacts and 2 types, the history query runs 20 times, and each
                        ' slot sums 10 per-contact counts.
                        For iNotesCounter = 0 To _
                            iTotal - 1

                            aContact = cList(iNotesCounter)

                            For iCycler = 0 To _
                                    Plugin.sSelectedTypes.GetUpperBound(0)
                                Dim hFilters As IFilterCriteria() = _
                                GetHistoryFilter(Plugin.sSelectedTypes(iCycler))

                                If Plugin.sRegardingSearched = "" Then
                                    iCounts(iCycler) += _
                                        CountContactHistories(aContact, _
                                        hFilters)
                                Else
                                    If Not Plugin.bStartRegarding Then
                                        iCounts(iCycler) += _
                                        CountContactHistories( _
                                        aContact, hFilters, Plugin.sRegardingSearched, _
                                        Not Plugin.bStartRegarding)
                                    Else
                                        iCounts(iCycler) += _
                                            CountContactHistories(aContact, _
                                            hFilters, Plugin.sRegardingSearched)
                                    End If
                                End If
                            Next iCycler

                            ' Progress is reported once per contact, after all of its types have
                            ' been counted.
                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                                " contact records scanned.")
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)

                            If Plugin.OperationCancelled Then Exit For
                        Next iNotesCounter

                    ' Same nested contact-by-type loop as the lookup branch, over the list read
                    ' below.
                    Case Plugin.Lookup.All
                        Dim cList As ContactList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentContactList
                        iTotal = cList.Count

                        For iNotesCounter = 0 To iTotal - 1

                            aContact = cList(iNotesCounter)

                            For iCycler = 0 To _
                                    Plugin.sSelectedTypes.GetUpperBound(0)
                                Dim hFilters As IFilterCriteria() = _
                                GetHistoryFilter(Plugin.sSelectedTypes(iCycler))

                                ' Empty search text counts every history of this type for the
                                ' contact, with no RTF conversion.
                                If Plugin.sRegardingSearched = "" Then

                                    iCounts(iCycler) += _
                                        CountContactHistories(aContact, _
                                        hFilters)

                                Else

                                    If Not Plugin.bStartRegarding Then
                                        iCounts(iCycler) += _
                                            CountContactHistories(aContact, _
                                            hFilters, Plugin.sRegardingSearched, _
                                            Not Plugin.bStartRegarding)

                                    Else

                                        iCounts(iCycler) += _
                                        CountContactHistories(aContact, _
                                            hFilters, Plugin.sRegardingSearched)

                                    End If

                                End If

                            Next iCycler

                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                            " contact records scanned.")
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)

                            If Plugin.OperationCancelled Then Exit For
                        Next iNotesCounter
                End Select

        End Select

        ' Reached after every branch, a cancelled loop included, so the report shows whatever was
        ' counted up to that point. The progress form's button is relabelled first.
        frm.UpdatebtnCancel("Close")
        ' The counts and the selected type names are handed over together, so for histories
        ' iCounts(n) lines up with sHTypes(n).
        Dim frmr As New frmReport(frm)
        frmr.iCounts = iCounts
        frmr.sHTypes = Plugin.sSelectedTypes
        ' ShowDialog blocks this worker thread until the report is closed, and the thread ends
        ' when this sub returns.
        frmr.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns the number of the contact's histories passing the filters, taken from the size of
    ''' one GetHistories result without reading any item text.
    ''' </summary>
    Private Function CountContactHistories(ByVal Contact As Contact, _
        ByVal Filter As IFilterCriteria()) As Integer

        Dim lHistories As _
            Act.Framework.Histories.HistoryList = _
            Plugin.ACTAPPL.ActFramework.Histories.GetHistories( _
                hSort, Contact, Filter)
        CountContactHistories = lHistories.Count
    End Function

    ''' <summary>
    ''' Starts-with match. InStr returns the 1-based position of Regarding, ignoring case under
    ''' CompareMethod.Text, and only a result of 1 counts. For Regarding = "call", "Called back"
    ''' gives 1 and is counted, while "Follow-up call" gives 11 and is not.
    ''' </summary>
    Private Function CountContactHistories(ByVal Contact As Contact, _
            ByVal Filter As IFilterCriteria(), _
            ByVal Regarding As String) As Integer


        Dim lHistories As _
            Act.Framework.Histories.HistoryList = _
            Plugin.ACTAPPL.ActFramework.Histories.GetHistories( _
                hSort, Contact, Filter)
        Dim i As Integer
        ' Each history is tested on its own, and the count goes up by one per match.
        For i = 0 To lHistories.Count - 1
            Try
                ' The Rtf setter throws when the stored value is not valid RTF, such as plain
                ' text. The Catch then runs the same starts-with test on the raw stored string.
                rtfTextbox.Rtf = lHistories(i).Regarding
                If InStr(rtfTextbox.Text, Regarding, _
                     CompareMethod.Text) = 1 Then
                    CountContactHistories += 1
                End If

            Catch ex As Exception
                If InStr(lHistories(i).Regarding, Regarding, _
                                         CompareMethod.Text) = 1 Then
                    CountContactHistories += 1
                End If

            End Try

        Next i
    End Function

    ''' <summary>
    ''' Contains match, or empty-text match when Regarding is &lt;BLANK&gt; in any letter case,
    ''' since it is upper-cased before the Select. For Regarding = "call", "Follow-up call" gives
    ''' InStr 11, which is above 0, so it is counted.
    ''' </summary>
    Private Function CountContactHistories(ByVal Contact As Contact, _
        ByVal Filter As IFilterCriteria(), _
        ByVal Regarding As String, ByVal Contains As Boolean) As _
        Integer

        Dim lHistories As _
            Act.Framework.Histories.HistoryList = _
            Plugin.ACTAPPL.ActFramework.Histories.GetHistories( _
                hSort, Contact, Filter)
        Dim i As Integer
        ' Only the exact marker <BLANK> switches to the empty-text test; any other text, including
        ' one that merely contains the marker, is searched for as written.
        Select Case Regarding.ToUpper
            Case "<BLANK>"
                For i = 0 To lHistories.Count - 1
                    Try
                        ' The blank test runs on the converted plain text, so RTF whose markup
                        ' yields no visible characters still counts as blank.
                        rtfTextbox.Rtf = lHistories(i).Regarding
                        If rtfTextbox.Text = "" Then
                            CountContactHistories += 1
                        End If
                    Catch ex As Exception
                        ' When conversion fails, the raw value must be exactly empty to count.
                        If lHistories(i).Regarding = "" Then
                            CountContactHistories += 1
                        End If
                    End Try

                Next i
            Case Else
                For i = 0 To lHistories.Count - 1
                    Try
                        rtfTextbox.Rtf = lHistories(i).Regarding
                        ' Any position above 0 counts, so a match at the start or in the middle
                        ' both add one.
                        If InStr(rtfTextbox.Text, Regarding, _
                             CompareMethod.Text) > 0 Then
                            CountContactHistories += 1
                        End If
                    Catch ex As Exception
                        ' Fallback for values that are not valid RTF: the raw stored string is
                        ' searched instead.
                        If InStr(lHistories(i).Regarding, Regarding, _
                                 CompareMethod.Text) > 0 Then
                            CountContactHistories += 1
                        End If
                    End Try
                Next i
        End Select

    End Function

    ''' <summary>
    ''' Returns the number of the contact's notes passing the filters, from the size of one GetNotes
    ''' result.
    ''' </summary>
    Private Function CountContactNotes(ByVal Contact As Contact, _
        ByVal Filter As IFilterCriteria()) As Integer

        Dim lNotes As Act.Framework.Notes.NoteList = _
            Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Contact, Filter)
        CountContactNotes = lNotes.Count
    End Function

    ''' <summary>
    ''' Starts-with match on note text after RTF conversion. For Regarding = "call", a note reading
    ''' "Call tomorrow" gives InStr 1 and is counted.
    ''' </summary>
    Private Function CountContactNotes(ByVal Contact As Contact, _
            ByVal Filter As IFilterCriteria(), _
            ByVal Regarding As String) As Integer

        Dim i As Integer
        Dim lNotes As Act.Framework.Notes.NoteList = _
            Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Contact, Filter)

        For i = 0 To lNotes.Count - 1
            ' No Try surrounds this conversion, so an exception from the Rtf setter leaves this
            ' function and the calling report sub.
            rtfTextbox.Rtf = lNotes(i).NoteText
            If InStr(rtfTextbox.Text, Regarding, _
                 CompareMethod.Text) = 1 Then
                CountContactNotes += 1
            End If
        Next i
    End Function

    ''' <summary>
    ''' Contains or &lt;BLANK&gt; match on note text, chosen by upper-casing Regarding before the
    ''' Select.
    ''' </summary>
    Private Function CountContactNotes(ByVal Contact As Contact, _
        ByVal Filter As IFilterCriteria(), _
        ByVal Regarding As String, ByVal Contains As Boolean) As Integer

        Dim i As Integer
        Dim lNotes As Act.Framework.Notes.NoteList = _
            Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Contact, Filter)
        Select Case Regarding.ToUpper
            Case "<BLANK>"
                For i = 0 To lNotes.Count - 1
                    ' A note with no text at all is counted as blank without being passed to the
                    ' converter.
                    If lNotes(i).NoteText Is Nothing Then
                        CountContactNotes += 1
                    Else
                        ' Text present but yielding no visible characters after conversion also
                        ' counts as blank.
                        rtfTextbox.Rtf = lNotes(i).NoteText
                        If rtfTextbox.Text = "" Then
                            CountContactNotes += 1
                        End If
                    End If
                Next i
            Case Else
                For i = 0 To lNotes.Count - 1
                    rtfTextbox.Rtf = lNotes(i).NoteText
                    ' For Regarding = "call", a note reading "Left a call" gives InStr 8 and is
                    ' counted here, but not by the starts-with overload.
                    If InStr(rtfTextbox.Text, Regarding, _
                         CompareMethod.Text) > 0 Then
                        CountContactNotes += 1
                    End If
                Next i
        End Select

    End Function

#End Region

#Region "Group Report"

    ''' <summary>
    ''' Group version of the contact report. Group notes and histories are queried with
    ''' AggregationType.Includes, and the All scope runs LookupAllGroups before CurrentGroupList is
    ''' read.
    ''' </summary>
    Private Sub ReportGroup()

        Dim iCounts(0) As Integer
        If Not Plugin.sSelectedTypes Is Nothing Then
            ReDim iCounts(Plugin.sSelectedTypes.GetUpperBound(0))
        End If

        Dim iCycler As Integer
        Dim iNotesCounter As Integer

        ' Notes fill only iCounts(0); histories fill one slot for each selected type, as in the
        ' contact report.
        Select Case Plugin.iType
            Case Plugin.RecordType.Notes
                Select Case Plugin.iLookup
                    Case Plugin.Lookup.CurrentRecord
                        ' Single group: progress goes straight to 100 percent, and there is no
                        ' cancellation check.
                        aGroup = Plugin.ACTAPPL.ApplicationState.CurrentGroup
                        frm.UpdatelblContactCount("1 group record " & _
                            "scanned.")
                        frm.UpdatePB(100)
                        ' Same empty, starts-with and contains-or-blank choice as for contacts,
                        ' here on group note text.
                        Dim ngFilters As IFilterCriteria() = GetNotesFilter()

                        If Plugin.sRegardingSearched = "" Then
                            iCounts(0) += CountGroupNotes(aGroup, ngFilters)
                        Else
                            If Not Plugin.bStartRegarding Then
                                iCounts(0) += CountGroupNotes( _
                                aGroup, ngFilters, Plugin.sRegardingSearched, _
                                Not Plugin.bStartRegarding)
                            Else
                                iCounts(0) += CountGroupNotes(aGroup, _
                                    ngFilters, Plugin.sRegardingSearched)
                            End If
                        End If

                    ' The scan walks the groups in the current lookup, read once from
                    ' ApplicationState.
                    Case Plugin.Lookup.CurrentLookup
                        Dim gList As GroupList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentGroupList
                        iTotal = gList.Count
                        ' An empty list skips the loop, so the division by iTotal below never runs
                        ' with zero.
                        For iNotesCounter = 0 To iTotal - 1

                            aGroup = gList(iNotesCounter)

                            Dim ngFilters As IFilterCriteria() = GetNotesFilter()

                            If Plugin.sRegardingSearched = "" Then
                                iCounts(0) += CountGroupNotes(aGroup, _
                                    ngFilters)
                            Else
                                If Not Plugin.bStartRegarding Then
                                    iCounts(0) += CountGroupNotes( _
                                    aGroup, ngFilters, Plugin.sRegardingSearched, _
                                    Not Plugin.bStartRegarding)
                                Else
                                    iCounts(0) += CountGroupNotes(aGroup, _
                                        ngFilters, Plugin.sRegardingSearched)
                                End If
                            End If

                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                                " group records scanned.")
                            ' For 4 groups, progress reads 25, 50, 75 and 100.
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)

                            If Plugin.OperationCancelled Then Exit For

                        Next iNotesCounter
                    Case Plugin.Lookup.All
                        ' The lookup must run before CurrentGroupList is read, because the list is
                        ' taken from application state after that call.
                        Plugin.ACTAPPL.UILookupManager.LookupAllGroups()
                        Dim gList As GroupList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentGroupList
                        iTotal = gList.Count
                        ' From here the loop matches the lookup branch, only over the list left by
                        ' LookupAllGroups.
                        For iNotesCounter = 0 To iTotal - 1

                            aGroup = gList(iNotesCounter)

                            Dim ngFilters As IFilterCriteria() = GetNotesFilter()

                            If Plugin.sRegardingSearched = "" Then
                                iCounts(0) += CountGroupNotes(aGroup, _
                                    ngFilters)
                            Else
                                If Not Plugin.bStartRegarding Then
                                    iCounts(0) += CountGroupNotes( _
                                    aGroup, ngFilters, Plugin.sRegardingSearched, _
                                    Not Plugin.bStartRegarding)
                                Else
                                    iCounts(0) += CountGroupNotes(aGroup, _
                                        ngFilters, Plugin.sRegardingSearched)
                                End If
                            End If

                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                                " group records scanned.")
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)

                            If Plugin.OperationCancelled Then Exit For

                        Next iNotesCounter

                End Select

            ' The group history path needs Plugin.sSelectedTypes set, since each loop reads its
            ' upper bound directly.
            Case Plugin.RecordType.History
                Select Case Plugin.iLookup
                    Case Plugin.Lookup.CurrentRecord
                        aGroup = Plugin.ACTAPPL.ApplicationState.CurrentGroup
                        frm.UpdatelblContactCount("1 group record " & _
                            "scanned.")
                        frm.UpdatePB(100)
                        For iCycler = 0 To Plugin.sSelectedTypes.GetUpperBound(0)
                            ' Each type's own filter set keeps its total in its own slot of
                            ' iCounts.
                            Dim hFilters As IFilterCriteria() = GetHistoryFilter(Plugin.sSelectedTypes(iCycler))
                            If Plugin.sRegardingSearched = "" Then
                                iCounts(iCycler) += CountGroupHistories(aGroup, _
                                    hFilters)
                            Else
                                If Not Plugin.bStartRegarding Then
                                    iCounts(iCycler) += CountGroupHistories( _
                                    aGroup, hFilters, Plugin.sRegardingSearched, _
                                    Not Plugin.bStartRegarding)
                                Else
                                    iCounts(iCycler) += CountGroupHistories( _
                                        aGroup, hFilters, Plugin.sRegardingSearched)
                                End If
                            End If
                        Next iCycler

                    Case Plugin.Lookup.CurrentLookup
                        Dim gList As GroupList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentGroupList
                        iTotal = gList.Count
                        For iNotesCounter = 0 To iTotal - 1

                            aGroup = gList(iNotesCounter)

                            ' Inner loop over types for each group, so every slot grows by that
                            ' group's count for its type.
                            For iCycler = 0 To Plugin.sSelectedTypes.GetUpperBound(0)
                                Dim hFilters As IFilterCriteria() = GetHistoryFilter(Plugin.sSelectedTypes(iCycler))
                                If Plugin.sRegardingSearched = "" Then
                                    iCounts(iCycler) += _
                                        CountGroupHistories( _
                                        aGroup, hFilters)
                                Else
                                    If Not Plugin.bStartRegarding Then
                                        iCounts(iCycler) += _
                                        CountGroupHistories( _
                                        aGroup, hFilters, Plugin.sRegardingSearched, _
                                        Not Plugin.bStartRegarding)
                                    Else
                                        iCounts(iCycler) += _
                                            CountGroupHistories( _
                                            aGroup, hFilters, Plugin.sRegardingSearched)
                                    End If
                                End If

                            Next iCycler

                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                                " group records scanned.")
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)
                            ' Checked after each group, so cancelling keeps the totals of the
                            ' groups already finished.
                            If Plugin.OperationCancelled Then Exit For

                        Next iNotesCounter

                    Case Plugin.Lookup.All
                        ' As in the notes branch, the lookup runs first so the list read next is
                        ' the one it leaves in place.
                        Plugin.ACTAPPL.UILookupManager.LookupAllGroups()
                        Dim gList As GroupList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentGroupList
                        iTotal = gList.Count
                        For iNotesCounter = 0 To iTotal - 1

                            aGroup = gList(iNotesCounter)

                            For iCycler = 0 To Plugin.sSelectedTypes.GetUpperBound(0)
                                Dim hFilters As IFilterCriteria() = GetHistoryFilter(Plugin.sSelectedTypes(iCycler))
                                If Plugin.sRegardingSearched = "" Then
                                    iCounts(iCycler) += _
                                        CountGroupHistories( _
                                        aGroup, hFilters)
                                Else
                                    If Not Plugin.bStartRegarding Then
                                        iCounts(iCycler) += _
                                        CountGroupHistories( _
                                        aGroup, hFilters, Plugin.sRegardingSearched, _
                                        Not Plugin.bStartRegarding)
                                    Else
                                        iCounts(iCycler) += _
                                            CountGroupHistories( _
                                            aGroup, hFilters, Plugin.sRegardingSearched)
                                    End If
                                End If

                            Next iCycler

                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                            " group records scanned.")
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)

                            If Plugin.OperationCancelled Then Exit For
                        Next iNotesCounter
                End Select

        End Select

        ' The report opens with whatever was counted, after a cancel as well, and blocks this
        ' thread until it is closed.
        frm.UpdatebtnCancel("Close")
        Dim frmr As New frmReport(frm)
        frmr.iCounts = iCounts
        frmr.sHTypes = Plugin.sSelectedTypes
        frmr.ShowDialog()
    End Sub

    ''' <summary>
    ''' Group histories are fetched with AggregationType.Includes and False in addition to the
    ''' filters, and the result is the size of the returned list.
    ''' </summary>
    Private Function CountGroupHistories(ByVal Group As Group, _
                ByVal Filter As IFilterCriteria()) As Integer

        Dim lHistories As _
            Act.Framework.Histories.HistoryList = _
            Plugin.ACTAPPL.ActFramework.Histories.GetHistories( _
                hSort, Group, AggregationType.Includes, Filter, False)
        CountGroupHistories = lHistories.Count
    End Function

    ''' <summary>
    ''' Starts-with match on group history text, ignoring case. For Regarding = "fax", "FAX sent"
    ''' gives InStr 1 and counts, while "Sent fax" gives 6 and does not.
    ''' </summary>
    Private Function CountGroupHistories(ByVal Group As Group, _
            ByVal Filter As IFilterCriteria(), _
            ByVal Regarding As String) As Integer

        Dim lHistories As _
            Act.Framework.Histories.HistoryList = _
            Plugin.ACTAPPL.ActFramework.Histories.GetHistories( _
                hSort, Group, AggregationType.Includes, Filter, False)
        Dim i As Integer
        For i = 0 To lHistories.Count - 1
            Try
                ' If the stored text is not valid RTF, the setter throws and the Catch repeats the
                ' test on the raw string.
                rtfTextbox.Rtf = lHistories(i).Regarding
                If InStr(rtfTextbox.Text, Regarding, _
                     CompareMethod.Text) = 1 Then
                    CountGroupHistories += 1
                End If
            Catch ex As Exception
                ' The raw-string test uses the same rule, a position of exactly 1.
                If InStr(lHistories(i).Regarding, Regarding, _
                         CompareMethod.Text) = 1 Then
                    CountGroupHistories += 1
                End If
            End Try
        Next i
    End Function

    ''' <summary>
    ''' Contains match, or empty-text match for &lt;BLANK&gt;, on group history text.
    ''' </summary>
    Private Function CountGroupHistories(ByVal Group As Group, _
            ByVal Filter As IFilterCriteria(), _
            ByVal Regarding As String, _
            ByVal Contains As Boolean) As Integer

        Dim lHistories As _
            Act.Framework.Histories.HistoryList = _
            Plugin.ACTAPPL.ActFramework.Histories.GetHistories( _
                hSort, Group, AggregationType.Includes, Filter, False)
        Dim i As Integer
        ' Upper-casing makes the marker case-insensitive, so <blank> and <Blank> both select the
        ' empty-text test.
        Select Case Regarding.ToUpper
            Case "<BLANK>"
                For i = 0 To lHistories.Count - 1
                    Try
                        rtfTextbox.Rtf = lHistories(i).Regarding
                        If rtfTextbox.Text = "" Then
                            CountGroupHistories += 1
                        End If
                    Catch ex As Exception
                        ' Fallback blank test: the raw stored value must be exactly empty.
                        If lHistories(i).Regarding = "" Then
                            CountGroupHistories += 1
                        End If
                    End Try
                Next i
            Case Else
                For i = 0 To lHistories.Count - 1
                    Try
                        rtfTextbox.Rtf = lHistories(i).Regarding
                        If InStr(rtfTextbox.Text, Regarding, _
                             CompareMethod.Text) > 0 Then
                            CountGroupHistories += 1
                        End If
                    Catch ex As Exception
                        If InStr(lHistories(i).Regarding, Regarding, _
                                 CompareMethod.Text) > 0 Then
                            CountGroupHistories += 1
                        End If
                    End Try
                Next i
        End Select

    End Function

    ''' <summary>
    ''' Returns the number of notes for the group passing the filters, queried with
    ''' AggregationType.Includes.
    ''' </summary>
    Private Function CountGroupNotes(ByVal Group As Group, _
        ByVal Filter As IFilterCriteria()) As Integer

        Dim lNotes As Act.Framework.Notes.NoteList = _
            Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Group, _
            AggregationType.Includes, Filter, False)
        CountGroupNotes = lNotes.Count
    End Function

    ''' <summary>
    ''' Starts-with match on group note text after conversion; the conversion has no Try around it.
    ''' </summary>
    Private Function CountGroupNotes(ByVal Group As Group, _
            ByVal Filter As IFilterCriteria(), _
            ByVal Regarding As String) As Integer

        Dim i As Integer
        Dim lNotes As Act.Framework.Notes.NoteList = _
            Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Group, _
            AggregationType.Includes, Filter, False)

        For i = 0 To lNotes.Count - 1
            rtfTextbox.Rtf = lNotes(i).NoteText
            If InStr(rtfTextbox.Text, Regarding, _
                 CompareMethod.Text) = 1 Then
                CountGroupNotes += 1
            End If
        Next i
    End Function

    ''' <summary>
    ''' Contains or &lt;BLANK&gt; match on group note text.
    ''' </summary>
    Private Function CountGroupNotes(ByVal Group As Group, _
        ByVal Filter As IFilterCriteria(), _
        ByVal Regarding As String, _
        ByVal Contains As Boolean) As Integer

        Dim i As Integer
        Dim lNotes As Act.Framework.Notes.NoteList = _
            Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Group, _
            AggregationType.Includes, Filter, False)
        Select Case Regarding.ToUpper
            ' Each note's text is converted and counted when it yields no visible characters.
            Case "<BLANK>"
                For i = 0 To lNotes.Count - 1
                    rtfTextbox.Rtf = lNotes(i).NoteText
                    If rtfTextbox.Text = "" Then
                        CountGroupNotes += 1
                    End If
                Next i
            Case Else
                For i = 0 To lNotes.Count - 1
                    rtfTextbox.Rtf = lNotes(i).NoteText
                    If InStr(rtfTextbox.Text, Regarding, _
                         CompareMethod.Text) > 0 Then
                        CountGroupNotes += 1
                    End If
                Next i
        End Select

    End Function


#End Region

#Region "Company Report"

    ''' <summary>
    ''' Company version of the report. Its outer Case Else sends every record type other than Notes
    ''' down the history path. Both list scopes change application state first: CurrentLookup calls
    ''' ShowListView and All calls LookupAllCompanies before CurrentCompanyList is read.
    ''' </summary>
    Private Sub ReportCompany()

        Dim iCounts(0) As Integer
        If Not Plugin.sSelectedTypes Is Nothing Then
            ReDim iCounts(Plugin.sSelectedTypes.GetUpperBound(0))
        End If

        Dim iCycler As Integer
        Dim iNotesCounter As Integer

        ' Only Notes is matched by name here; every other value of Plugin.iType runs the history
        ' counts.
        Select Case Plugin.iType
            Case Plugin.RecordType.Notes
                Select Case Plugin.iLookup
                    Case Plugin.Lookup.CurrentRecord
                        ' Single company: progress is set to 100 percent at once, and no
                        ' cancellation check applies.
                        aCompany = Plugin.ACTAPPL.ApplicationState.CurrentCompany
                        frm.UpdatelblContactCount("1 company record " & _
                            "scanned.")
                        frm.UpdatePB(100)
                        Dim ncFilters As IFilterCriteria() = GetNotesFilter()

                        If Plugin.sRegardingSearched = "" Then
                            iCounts(0) += _
                                CountCompanyNotes(aCompany, ncFilters)
                        Else
                            If Not Plugin.bStartRegarding Then
                                iCounts(0) += CountCompanyNotes( _
                                aCompany, ncFilters, Plugin.sRegardingSearched, _
                                Not Plugin.bStartRegarding)
                            Else
                                iCounts(0) += CountCompanyNotes( _
                                    aCompany, ncFilters, Plugin.sRegardingSearched)
                            End If
                        End If

                    ' The scan walks the companies in the current lookup.
                    Case Plugin.Lookup.CurrentLookup
                        ' ShowListView runs before the list is read, so CurrentCompanyList is
                        ' taken after the view change.
                        Plugin.ACTAPPL.UICompanyManager.ShowListView()

                        Dim cList As CompanyList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentCompanyList
                        iTotal = cList.Count
                        For iNotesCounter = 0 To iTotal - 1

                            aCompany = cList(iNotesCounter)

                            Dim ncFilters As IFilterCriteria() = GetNotesFilter()

                            If Plugin.sRegardingSearched = "" Then
                                iCounts(0) += CountCompanyNotes( _
                                    aCompany, ncFilters)
                            Else
                                If Not Plugin.bStartRegarding Then
                                    iCounts(0) += CountCompanyNotes( _
                                    aCompany, ncFilters, Plugin.sRegardingSearched, _
                                    Not Plugin.bStartRegarding)
                                Else
                                    iCounts(0) += CountCompanyNotes( _
                                    aCompany, ncFilters, Plugin.sRegardingSearched)
                                End If
                            End If

                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                                " company records scanned.")
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)

                            If Plugin.OperationCancelled Then Exit For

                        Next iNotesCounter
                    Case Plugin.Lookup.All
                        ' LookupAllCompanies runs before the list is read, so the loop scans the
                        ' list that lookup leaves in application state.
                        Plugin.ACTAPPL.UILookupManager.LookupAllCompanies()

                        Dim cList As CompanyList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentCompanyList
                        iTotal = cList.Count
                        For iNotesCounter = 0 To iTotal - 1

                            aCompany = cList(iNotesCounter)

                            Dim ncFilters As IFilterCriteria() = GetNotesFilter()

                            If Plugin.sRegardingSearched = "" Then
                                iCounts(0) += CountCompanyNotes( _
                                    aCompany, ncFilters)
                            Else
                                If Not Plugin.bStartRegarding Then
                                    iCounts(0) += CountCompanyNotes( _
                                    aCompany, ncFilters, Plugin.sRegardingSearched, _
                                    Not Plugin.bStartRegarding)
                                Else
                                    iCounts(0) += CountCompanyNotes( _
                                    aCompany, ncFilters, Plugin.sRegardingSearched)
                                End If
                            End If

                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                                " company records scanned.")
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)

                            If Plugin.OperationCancelled Then Exit For

                        Next iNotesCounter

                End Select

            ' Any record type other than Notes takes the history path, whereas the contact and
            ' group reports match History explicitly.
            Case Else
                Select Case Plugin.iLookup
                    Case Plugin.Lookup.CurrentRecord
                        ' The company history path needs Plugin.sSelectedTypes set, because the
                        ' type loop below reads its upper bound directly.
                        aCompany = Plugin.ACTAPPL.ApplicationState.CurrentCompany
                        frm.UpdatelblContactCount("1 company record " & _
                            "scanned.")
                        frm.UpdatePB(100)
                        ' One query for each selected type against the single company, each adding
                        ' into its own slot.
                        For iCycler = 0 To Plugin.sSelectedTypes.GetUpperBound(0)
                            Dim hFilters As IFilterCriteria() = GetHistoryFilter(Plugin.sSelectedTypes(iCycler))
                            If Plugin.sRegardingSearched = "" Then
                                iCounts(iCycler) += _
                                    CountCompanyHistories( _
                                    aCompany, hFilters)
                            Else
                                If Not Plugin.bStartRegarding Then
                                    iCounts(iCycler) += _
                                    CountCompanyHistories( _
                                    aCompany, hFilters, Plugin.sRegardingSearched, _
                                    Not Plugin.bStartRegarding)
                                Else
                                    iCounts(iCycler) += _
                                        CountCompanyHistories( _
                                        aCompany, hFilters, Plugin.sRegardingSearched)
                                End If
                            End If
                        Next iCycler

                    Case Plugin.Lookup.CurrentLookup
                        ' Same view change as in the notes branch before the company list is read.
                        Plugin.ACTAPPL.UICompanyManager.ShowListView()

                        Dim cList As CompanyList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentCompanyList
                        iTotal = cList.Count
                        For iNotesCounter = 0 To iTotal - 1

                            aCompany = cList(iNotesCounter)

                            ' For each company, every selected type is counted before progress is
                            ' updated.
                            For iCycler = 0 To Plugin.sSelectedTypes.GetUpperBound(0)
                                Dim hFilters As IFilterCriteria() = GetHistoryFilter(Plugin.sSelectedTypes(iCycler))
                                If Plugin.sRegardingSearched = "" Then
                                    iCounts(iCycler) += _
                                        CountCompanyHistories( _
                                        aCompany, hFilters)
                                Else
                                    If Not Plugin.bStartRegarding Then
                                        iCounts(iCycler) += _
                                        CountCompanyHistories( _
                                        aCompany, hFilters, Plugin.sRegardingSearched, _
                                        Not Plugin.bStartRegarding)
                                    Else
                                        iCounts(iCycler) += _
                                            CountCompanyHistories( _
                                            aCompany, hFilters, Plugin.sRegardingSearched)
                                    End If
                                End If

                            Next iCycler

                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                                " company records scanned.")
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)
                            If Plugin.OperationCancelled Then Exit For

                        Next iNotesCounter

                    Case Plugin.Lookup.All
                        ' The lookup runs before the list is read, as in the notes branch.
                        Plugin.ACTAPPL.UILookupManager.LookupAllCompanies()
                        Dim cList As CompanyList = _
                            Plugin.ACTAPPL.ApplicationState.CurrentCompanyList
                        iTotal = cList.Count
                        For iNotesCounter = 0 To iTotal - 1

                            aCompany = cList(iNotesCounter)

                            ' With 5 companies and 3 types this makes 15 history queries, each
                            ' slot summing 5 per-company counts.
                            For iCycler = 0 To Plugin.sSelectedTypes.GetUpperBound(0)
                                Dim hFilters As IFilterCriteria() = GetHistoryFilter(Plugin.sSelectedTypes(iCycler))
                                If Plugin.sRegardingSearched = "" Then
                                    iCounts(iCycler) += _
                                        CountCompanyHistories( _
                                        aCompany, hFilters)
                                Else
                                    If Not Plugin.bStartRegarding Then
                                        iCounts(iCycler) += _
                                        CountCompanyHistories( _
                                        aCompany, hFilters, Plugin.sRegardingSearched, _
                                        Not Plugin.bStartRegarding)
                                    Else
                                        iCounts(iCycler) += _
                                            CountCompanyHistories( _
                                            aCompany, hFilters, Plugin.sRegardingSearched)
                                    End If
                                End If

                            Next iCycler

                            frm.UpdatelblContactCount((iNotesCounter + 1) & _
                            " company records scanned.")
                            frm.UpdatePB(100 * (iNotesCounter + 1) / iTotal)

                            If Plugin.OperationCancelled Then Exit For
                        Next iNotesCounter
                End Select

        End Select

        ' Shared closing step: relabel the button and show the counts modally on this thread,
        ' after a cancel as well.
        frm.UpdatebtnCancel("Close")
        Dim frmr As New frmReport(frm)
        frmr.iCounts = iCounts
        frmr.sHTypes = Plugin.sSelectedTypes
        frmr.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns the number of company histories passing the filters, queried with
    ''' AggregationType.Includes and False.
    ''' </summary>
    Private Function CountCompanyHistories(ByVal Company As Company, _
                ByVal Filter As IFilterCriteria()) As Integer

        Dim lHistories As _
            Act.Framework.Histories.HistoryList = _
            Plugin.ACTAPPL.ActFramework.Histories.GetHistories( _
                hSort, Company, AggregationType.Includes, Filter, False)
        CountCompanyHistories = lHistories.Count
    End Function

    ''' <summary>
    ''' Starts-with match on company history text, ignoring case; only an InStr result of 1 counts.
    ''' </summary>
    Private Function CountCompanyHistories(ByVal Company As Company, _
            ByVal Filter As IFilterCriteria(), _
            ByVal Regarding As String) As Integer

        Dim lHistories As _
            Act.Framework.Histories.HistoryList = _
            Plugin.ACTAPPL.ActFramework.Histories.GetHistories( _
                hSort, Company, AggregationType.Includes, Filter, False)
        Dim i As Integer
        For i = 0 To lHistories.Count - 1
            Try
                ' Text that is not valid RTF makes the setter throw, and the Catch tests the raw
                ' string with the same rule.
                rtfTextbox.Rtf = lHistories(i).Regarding
                If InStr(rtfTextbox.Text, Regarding, _
                     CompareMethod.Text) = 1 Then
                    CountCompanyHistories += 1
                End If
            Catch ex As Exception
                If InStr(lHistories(i).Regarding, Regarding, _
                         CompareMethod.Text) = 1 Then
                    CountCompanyHistories += 1
                End If
            End Try
        Next i
    End Function
    ''' <summary>
    ''' Contains match, or empty-text match when Regarding is &lt;BLANK&gt;, on company history
    ''' text.
    ''' </summary>
    Private Function CountCompanyHistories(ByVal Company As Company, _
        ByVal Filter As IFilterCriteria(), _
        ByVal Regarding As String, _
        ByVal Contains As Boolean) As Integer

        Dim lHistories As _
            Act.Framework.Histories.HistoryList = _
            Plugin.ACTAPPL.ActFramework.Histories.GetHistories( _
                hSort, Company, AggregationType.Includes, Filter, False)
        Dim i As Integer
        Select Case Regarding.ToUpper
            Case "<BLANK>"
                For i = 0 To lHistories.Count - 1
                    Try
                        ' A blank match needs the converted text to be empty, or the raw value to
                        ' be empty when conversion fails.
                        rtfTextbox.Rtf = lHistories(i).Regarding
                        If rtfTextbox.Text = "" Then
                            CountCompanyHistories += 1
                        End If
                    Catch ex As Exception
                        If lHistories(i).Regarding = "" Then
                            CountCompanyHistories += 1
                        End If
                    End Try
                Next i
            Case Else
                For i = 0 To lHistories.Count - 1
                    Try
                        rtfTextbox.Rtf = lHistories(i).Regarding
                        If InStr(rtfTextbox.Text, Regarding, _
                             CompareMethod.Text) > 0 Then
                            CountCompanyHistories += 1
                        End If
                    Catch ex As Exception
                        If InStr(lHistories(i).Regarding, Regarding, _
                                 CompareMethod.Text) > 0 Then
                            CountCompanyHistories += 1
                        End If
                    End Try
                Next i
        End Select

    End Function

    ''' <summary>
    ''' Returns the number of company notes passing the filters, from the size of one GetNotes
    ''' result.
    ''' </summary>
    Private Function CountCompanyNotes(ByVal Company As Company, _
        ByVal Filter As IFilterCriteria()) As Integer

        Dim lNotes As Act.Framework.Notes.NoteList = _
            Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Company, _
            AggregationType.Includes, Filter, False)
        CountCompanyNotes = lNotes.Count
    End Function

    ''' <summary>
    ''' Starts-with match on company note text after conversion, with no Try around the Rtf setter.
    ''' </summary>
    Private Function CountCompanyNotes(ByVal Company As Company, _
            ByVal Filter As IFilterCriteria(), _
            ByVal Regarding As String) As Integer

        Dim i As Integer
        Dim lNotes As Act.Framework.Notes.NoteList = _
            Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Company, _
            AggregationType.Includes, Filter, False)

        For i = 0 To lNotes.Count - 1
            rtfTextbox.Rtf = lNotes(i).NoteText
            If InStr(rtfTextbox.Text, Regarding, _
                 CompareMethod.Text) = 1 Then
                CountCompanyNotes += 1
            End If
        Next i
    End Function
    ''' <summary>
    ''' Contains or &lt;BLANK&gt; match on company note text, chosen after upper-casing Regarding.
    ''' </summary>
    Private Function CountCompanyNotes(ByVal Company As Company, _
        ByVal Filter As IFilterCriteria(), _
        ByVal Regarding As String, ByVal Contains As Boolean) As Integer

        Dim i As Integer
        Dim lNotes As Act.Framework.Notes.NoteList = _
            Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, Company, _
            AggregationType.Includes, Filter, False)
        Select Case Regarding.ToUpper
            ' Each note's text goes to the converter and counts when no visible characters remain.
            Case "<BLANK>"
                For i = 0 To lNotes.Count - 1
                    rtfTextbox.Rtf = lNotes(i).NoteText
                    If rtfTextbox.Text = "" Then
                        CountCompanyNotes += 1
                    End If
                Next i
            Case Else
                For i = 0 To lNotes.Count - 1
                    rtfTextbox.Rtf = lNotes(i).NoteText
                    If InStr(rtfTextbox.Text, Regarding, _
                         CompareMethod.Text) > 0 Then
                        CountCompanyNotes += 1
                    End If
                Next i
        End Select

    End Function

#End Region


End Class
