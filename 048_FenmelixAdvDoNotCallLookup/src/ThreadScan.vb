' Runs a lookup of record field values against one or more text lookup files on a worker thread
' and reports the outcome to a progress window. The caller sets the public fields and then calls
' Go, which stores the table type and starts Start on a new thread. Start asks CheckedList for the
' records that are, or are not, listed, then replaces, adds to or narrows the current list before
' handing the result to the window. CheckedList calls isListed for each cleaned field value, and
' isListed caches each file's final line in LastItem so later values can skip sorted files early.
' Window updates from the worker go through frm.Invoke.
Imports System.Threading
Imports System.IO

Public Class ThreadScan

    Private scanThread As Thread
    Public frm As frmProgressBar
    Public Action As TypeOfAction
    Public ForLookup As ForTheLookup
    Public CurrentRecordList As Object
    Public TargetFields As List(Of Act.Framework.ComponentModel.DBFieldDescriptor)
    Public Files As List(Of ACTExpo.FileInfoExt)
    ''' <summary>
    ''' The worker reads this after each record; once it is set, Start leaves without showing a
    ''' result or calling ShowDone.
    ''' </summary>
    Public bCancel As Boolean
    Dim Reader As StreamReader
    ''' <summary>
    ''' Running total of lines read past the first data line across all isListed calls, which
    ''' ShowProgress displays. The local Count in Start is a separate loop counter.
    ''' </summary>
    Dim Count As Decimal
    ''' <summary>
    ''' One entry per lookup file, holding that file's final line after a full pass found no match;
    ''' Nothing until then.
    ''' </summary>
    Dim LastItem() As String
    Dim _curTable As ACTExpo.ACTFunctions.TableType

    Public Enum ForTheLookup
        Replace
        Add
        Narrow
    End Enum

    Public Enum TypeOfAction
        RecordsIn
        RecordsOut
    End Enum

    ''' <summary>
    ''' Every public field must be set before this call, because the worker starts reading them at
    ''' once.
    ''' </summary>
    Public Sub Go(ByVal Table As ACTExpo.ACTFunctions.TableType)
        _curTable = Table
        scanThread = New Thread(AddressOf Start)
        scanThread.Start()
    End Sub

    Private Sub Start()
        Dim RecordList As Object
        ' Always keeps one spare slot at the end: each ID is written into the last slot and the
        ' array then grows by one, so the spare must be trimmed before the lookup.
        Dim NIDS(0) As Guid    ' **** For narrow search *** 
        Dim Count As Integer

        ' Reallocated on each run, so cached final lines from an earlier run are dropped.
        ReDim LastItem(Files.Count - 1)

        If ForLookup = ForTheLookup.Replace _
            Then
            ' RecordsIn keeps records with a listed value and RecordsOut keeps records without
            ' one; Replace shows that result as it is.
            RecordList = CheckedList(Action = TypeOfAction.RecordsIn)
            If bCancel Then Exit Sub
            If Not RecordList Is Nothing Then
                frm.Invoke(New Action(Of Object)(AddressOf frm.DisplayFinalLookup), RecordList)
            Else
                MessageBox.Show("No records were found that meet the specified criteria!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        ElseIf ForLookup = ForTheLookup.Add Then
            RecordList = CheckedList(Action = TypeOfAction.RecordsIn)
            If bCancel Then Exit Sub
            If Not RecordList Is Nothing Then
                ' Builds a union: first the IDs of found records not already in the current list,
                ' then every current ID.
                For Count = 0 To RecordList.Count - 1
                    If Not CurrentRecordList.Contains(RecordList(Count)) Then
                        NIDS(NIDS.GetUpperBound(0)) = RecordList(Count).ID
                        ReDim Preserve NIDS(NIDS.GetUpperBound(0) + 1)
                    End If
                Next

                For Count = 0 To CurrentRecordList.Count - 1

                    NIDS(NIDS.GetUpperBound(0)) = CurrentRecordList(Count).ID
                    ReDim Preserve NIDS(NIDS.GetUpperBound(0) + 1)
                Next

                ' An upper bound above zero means at least one ID was stored. For example, two IDs
                ' leave slots 0 to 2, and trimming to 1 keeps both.
                If NIDS.GetUpperBound(0) > 0 Then
                    ReDim Preserve NIDS(NIDS.GetUpperBound(0) - 1)
                    RecordList = RecordsByID(NIDS)
                    frm.Invoke(New Action(Of Object)(AddressOf frm.DisplayFinalLookup), RecordList)
                Else
                    MessageBox.Show("No records were found that meet the specified criteria!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                MessageBox.Show("No records were found that meet the specified criteria!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            RecordList = CheckedList(Action = TypeOfAction.RecordsIn)

            If bCancel Then Exit Sub

            If Not RecordList Is Nothing Then
                ' Intersection: the loop runs over the shorter list and tests membership in the
                ' other.
                If CurrentRecordList.Count > RecordList.Count Then
                    For Count = 0 To RecordList.Count - 1
                        If CurrentRecordList.Contains(RecordList(Count)) Then
                            NIDS(NIDS.GetUpperBound(0)) = RecordList(Count).ID
                            ReDim Preserve NIDS(NIDS.GetUpperBound(0) + 1)
                        End If
                    Next
                Else
                    For Count = 0 To CurrentRecordList.Count - 1
                        If RecordList.Contains(CurrentRecordList(Count)) Then
                            NIDS(NIDS.GetUpperBound(0)) = CurrentRecordList(Count).ID
                            ReDim Preserve NIDS(NIDS.GetUpperBound(0) + 1)
                        End If
                    Next
                End If

                ' Drops the spare slot before the IDs are fetched.
                ReDim Preserve NIDS(NIDS.GetUpperBound(0) - 1)
                RecordList = RecordsByID(NIDS)
                frm.Invoke(New Action(Of Object)(AddressOf frm.DisplayFinalLookup), RecordList)
            Else
                MessageBox.Show("No records were found that meet the specified criteria!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If

        ' Reached only when the run was not cancelled.
        frm.Invoke(New MethodInvoker(AddressOf ShowDone))
    End Sub

    Private Sub ShowDone()
        frm.Cursor = Cursors.Default
        frm.btnClose.Text = "Close"
        frm.btnClose.Visible = True
        frm.TopMost = True
    End Sub

    ''' <summary>
    ''' With bIn True it gathers the IDs of records where any target field is listed, and with False
    ''' those where no target field is listed. It returns the matching records for the current
    ''' table, or Nothing on cancel, when no record qualifies, or for a table other than contact,
    ''' company or group. No return type is declared, so the result is an Object.
    ''' </summary>
    Private Function CheckedList(ByVal bIn As Boolean)
        Dim Values As New List(Of Guid)
        Dim SValue As String
        Dim i As Integer
        Dim j As Integer
        Dim nTotalRecordCount As Integer = CurrentRecordList.Count
        Dim bChecked As Boolean

        If bIn = True Then
            For i = 0 To nTotalRecordCount - 1    ' rows
                For j = 0 To TargetFields.Count - 1  'columns
                    SValue = TargetFields.Item(j).GetValue(CurrentRecordList(i))

                    If Not SValue Is Nothing Then
                        ' Strips dashes, dots, parentheses and spaces before comparing, so "(12)
                        ' 3-45" becomes "12345".
                        SValue = SValue.Replace("-", "").Replace(".", "").Replace("(", "").Replace(")", "").Replace(" ", "")
                    End If

                    ' In VB, Nothing compares equal to an empty string, so both null and blank
                    ' fields are skipped.
                    If SValue <> "" Then
                        If isListed(SValue) = True Then
                            Plugin.Log.Write("Listed: " & SValue)
                            Values.Add(CurrentRecordList(i).ID)    ' gather record IDS
                            ' One listed field is enough, so the record's remaining fields are not
                            ' checked.
                            Exit For
                        Else
                            Plugin.Log.Write("Not Listed: " & SValue)
                        End If
                    End If
                Next

                ' Cancel is checked once per record, after its fields are scanned, and before the
                ' progress is shown on the window that Cancel closes.
                If bCancel Then Return Nothing
                frm.Invoke(New Action(Of Integer, Integer)(AddressOf ShowProgress), i, nTotalRecordCount)
            Next
        Else
            For i = 0 To nTotalRecordCount - 1    ' rows

                For j = 0 To TargetFields.Count - 1  'columns
                    ' Reset for each field, but Exit For leaves it True once a field matches.
                    bChecked = False

                    SValue = TargetFields.Item(j).GetValue(CurrentRecordList(i))

                    If Not SValue Is Nothing Then
                        SValue = SValue.Replace("-", "").Replace(".", "").Replace("(", "").Replace(")", "").Replace(" ", "")
                    End If

                    If SValue <> "" Then
                        If isListed(SValue) = True Then
                            Plugin.Log.Write("Listed: " & SValue)
                            bChecked = True
                            Exit For
                        Else
                            Plugin.Log.Write("Not Listed: " & SValue)
                        End If
                    End If
                Next

                If bChecked = False Then
                    Values.Add(CurrentRecordList(i).ID)    ' gather record IDS
                End If

                If bCancel Then Return Nothing
                frm.Invoke(New Action(Of Integer, Integer)(AddressOf ShowProgress), i, nTotalRecordCount)
            Next
        End If

        ' Logs the cached final line of each file.
        For i = 0 To Files.Count - 1
            Plugin.Log.Write("Last" & CStr(i) & ": " & LastItem(i))
        Next

        If Values.Count > 0 Then
            ' Retrieve the recordlist by its ID
            Select Case _curTable
                Case ACTExpo.ACTFunctions.TableType.CONTACT
                    Return Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, Values.ToArray)
                Case ACTExpo.ACTFunctions.TableType.COMPANY
                    Return Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, Values.ToArray)
                Case ACTExpo.ACTFunctions.TableType.GROUP
                    Return Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, Values.ToArray)
                Case Else
                    Return Nothing
            End Select
        End If

        Return Nothing
    End Function

    Private Sub ShowProgress(ByVal i As Integer, ByVal nTotalRecordCount As Integer)
        ' Percent of records done: i = 49 of 200 gives 100 * 50 / 200 = 25.
        frm.ProgressBar1.Value = CInt(100 * (i + 1) / nTotalRecordCount)
        frm.lbMessage.Text = CStr(i + 1) & " records processed out of " & CStr(nTotalRecordCount)
        frm.lbCount.Text = CStr(Count) & " phone numbers scanned"
    End Sub

    ''' <summary>
    ''' Unlike CheckedList, any table other than company or group falls through to contacts here.
    ''' </summary>
    Private Function RecordsByID(ByVal IDs() As Guid) As Object
        Select Case _curTable
            Case ACTExpo.ACTFunctions.TableType.COMPANY
                Return Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, IDs)
            Case ACTExpo.ACTFunctions.TableType.GROUP
                Return Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, IDs)
            Case Else
                Return Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, IDs)
        End Select
    End Function

#Region " Look Up functions"

    ''' <summary>
    ''' Opens each lookup file in turn. The first line is a header that marks the file unsorted when
    ''' it contains Plugin.UNSORTED, and the rest are values compared as whole lines. Returns True
    ''' at the first file that holds Value.
    ''' </summary>
    Private Function isListed(ByVal Value As String) As Boolean
        Dim Last As Decimal
        Dim LastLine As String
        Dim i As Integer
        Dim TestLine As String
        Dim bSorted As Boolean

        For i = 0 To Files.Count - 1
            Last = 0
            Reader = New StreamReader(Files.Item(i).Fullname)
            LastLine = Reader.ReadLine()
            bSorted = (LastLine.IndexOf(Plugin.UNSORTED) = -1)
            ' First data line, which is the smallest value when the file is sorted.
            LastLine = Reader.ReadLine()

            If bSorted = True Then
                ' A sorted file whose smallest value is above Value cannot hold it, so the file is
                ' skipped without further reading.
                If Value < LastLine Then
                    Reader.Close()
                    Count += Last
                    Continue For
                End If

                ' After a missed full pass, LastItem holds the sorted file's largest value: a
                ' greater Value skips the file, and an equal one is a match.
                If Not LastItem(i) Is Nothing Then
                    If Value > LastItem(i) Then
                        Reader.Close()
                        Count += Last
                        Continue For

                    ElseIf Value = LastItem(i) Then
                        Reader.Close()
                        Count += Last
                        Return True
                    End If
                End If
            End If


            ' Linear search from the first data line, where Last counts the lines read past it.
            ' TestLine keeps the last non-null line, which ends as the file's final line.
            Do
                TestLine = LastLine
                If LastLine = Value Then
                    Reader.Close()
                    Return True
                Else
                    LastLine = Reader.ReadLine()
                    Last += 1
                End If
            Loop While Not LastLine Is Nothing

            ' Cached only after a pass with no match, for use by later calls on sorted files.
            LastItem(i) = TestLine

            Reader.Close()
            Count += Last
        Next

        Return False
    End Function
#End Region

End Class
