' Counts, for one record, the notes or histories that a set of filter criteria returns, either all
' of them or only those whose text matches a Regarding search. NotesOf and HistoriesOf fetch the
' list, PlainText turns each entry's text into plain text through the shared rtfTextbox, and
' Matches compares that with the search; the Count overloads chain these steps. Contact and
' company records go through the overload that takes an aggregation argument, other table types
' through the one without it.
Imports Act.Framework.Notes
Imports Act.Framework.Histories
Imports Fenmelix.ACTExpo.ACTFunctions

''' <summary>
''' The report's counts: the notes or histories of a record that the filter keeps, read as the purge
''' reads them, and that match the Regarding text (from its start, anywhere, or "&lt;BLANK&gt;" for none).
''' </summary>
Partial Public Class ThreadReport

    Private Function NotesOf(ByVal tt As TableType, ByVal record As Object, ByVal filt As Act.Framework.IFilterCriteria()) As NoteList
        ' Contacts and companies pass an aggregation argument to GetNotes; HistoriesOf makes the
        ' same split for histories.
        If tt = TableType.Contact OrElse tt = TableType.Company Then Return Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, record, CType(1, Act.Framework.ComponentModel.AggregationType), filt, False)
        Return Plugin.ACTAPPL.ActFramework.Notes.GetNotes(nSort, record, filt, False)
    End Function

    Private Function HistoriesOf(ByVal tt As TableType, ByVal record As Object, ByVal filt As Act.Framework.IFilterCriteria()) As HistoryList
        If tt = TableType.Contact OrElse tt = TableType.Company Then Return Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, record, CType(1, Act.Framework.ComponentModel.AggregationType), filt, False)
        Return Plugin.ACTAPPL.ActFramework.Histories.GetHistories(hSort, record, filt, False)
    End Function

    ''' <summary>The plain text of RTF or plain text.</summary>
    Private Function PlainText(ByVal text As String) As String
        Try
            ' When setting Rtf fails, the catch loads the string as plain text instead; the box's
            ' contents are replaced on every call.
            rtfTextbox.Rtf = text
        Catch nt As Exception
            rtfTextbox.Text = text
        End Try
        Return rtfTextbox.Text
    End Function

    Private Function Matches(ByVal text As String, ByVal regarding As String, ByVal contains As Boolean) As Boolean
        ' Starts-with mode: case-insensitive InStr must find the search at position 1, so "Call
        ' back" matches "call" but "Follow-up call" (found at 11) does not; the <BLANK> test is
        ' reached only in contains mode.
        If Not contains Then Return InStr(PlainText(text), regarding, CompareMethod.Text) = 1
        If regarding.ToUpper = "<BLANK>" Then Return PlainText(text) = ""
        Return InStr(PlainText(text), regarding, CompareMethod.Text) > 0
    End Function

    Private Function CountNotes(ByVal tt As TableType, ByVal record As Object, ByVal filt As Act.Framework.IFilterCriteria()) As Integer
        Return NotesOf(tt, record, filt).Count
    End Function

    Private Function CountNotes(ByVal tt As TableType, ByVal record As Object, ByVal filt As Act.Framework.IFilterCriteria(), ByVal regarding As String, Optional ByVal contains As Boolean = False) As Integer
        ' Notes are matched on NoteText here, histories in CountHistories on Regarding.
        Return NotesOf(tt, record, filt).Where(Function(n) Matches(n.NoteText, regarding, contains)).Count()
    End Function

    Private Function CountHistories(ByVal tt As TableType, ByVal record As Object, ByVal filt As Act.Framework.IFilterCriteria()) As Integer
        Return HistoriesOf(tt, record, filt).Count
    End Function

    Private Function CountHistories(ByVal tt As TableType, ByVal record As Object, ByVal filt As Act.Framework.IFilterCriteria(), ByVal regarding As String, Optional ByVal contains As Boolean = False) As Integer
        Return HistoriesOf(tt, record, filt).Where(Function(h) Matches(h.Regarding, regarding, contains)).Count()
    End Function
End Class
