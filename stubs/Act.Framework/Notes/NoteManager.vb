' Stand-in for the host's note manager (ActFramework.Notes): the notes of the stand-in database
' (TBL_NOTE) and their fields.
Namespace Act.Framework.Notes
    Public Class NoteManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public Function GetFieldDescriptors() As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_NOTE", Nothing).ToArray()
        End Function

        ''' <summary>The note field with this name ("TABLE.COLUMN") or display name; Nothing when none.</summary>
        Public Function GetFieldDescriptor(ByVal name As String) As ComponentModel.DBFieldDescriptor
            Return GetFieldDescriptors().FirstOrDefault(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(f.DisplayName, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>A new note dated now by the current user; Update adds it to TBL_NOTE.</summary>
        Public Function CreateNote() As Note
            Dim row = Framework.Store.Table("TBL_NOTE").NewRow()
            row("ID") = Guid.NewGuid()
            Dim n As New Note(Framework, row)
            n.DisplayDate = Now
            n.ManageUserID = Framework.CurrentUser.ID
            Return n
        End Function

        ''' <summary>The link column of a record's kind (CONTACTID ...).</summary>
        Private Shared Function LinkColumn(ByVal record As Object) As String
            If TypeOf record Is Companies.Company Then Return "COMPANYID"
            If TypeOf record Is Groups.Group Then Return "GROUPID"
            If TypeOf record Is Opportunities.Opportunity Then Return "OPPORTUNITYID"
            Return "CONTACTID"
        End Function

        ''' <summary>The notes linked to a record that meet every criterion of the filter, in the sort's order.</summary>
        Public Function GetNotes(ByVal sortCriteria As Object, ByVal record As MutableEntities.MutableEntity, ByVal filter As Object, ByVal includePrivate As Boolean) As NoteList
            Dim list As New NoteList()
            Dim column = LinkColumn(record)
            For Each row In StandInStore.Sorted(Framework.Store.Table("TBL_NOTE").Rows.Cast(Of DataRow)().ToList(), sortCriteria)
                Dim n As New Note(Framework, row)
                If n.Links(column).Contains(record.ID.ToString(), StringComparer.OrdinalIgnoreCase) AndAlso Histories.HistoryManager.Meets(filter, n) Then list.Add(n)
            Next
            Return list
        End Function

        ''' <summary>The notes of a company or group; the stand-in keeps no sub-records' notes apart.</summary>
        Public Function GetNotes(ByVal sortCriteria As Object, ByVal record As MutableEntities.MutableEntity, ByVal aggregation As ComponentModel.AggregationType, ByVal filter As Object, ByVal includePrivate As Boolean) As NoteList
            Return GetNotes(sortCriteria, record, filter, includePrivate)
        End Function

        Public Function GetNotes(ByVal sortCriteria As Object, ByVal record As MutableEntities.MutableEntity, ByVal filter As IFilterCriteria()) As NoteList
            Return GetNotes(sortCriteria, record, filter, True)
        End Function

        Public Function GetNotes(ByVal sortCriteria As Object, ByVal record As MutableEntities.MutableEntity, ByVal aggregation As ComponentModel.AggregationType, ByVal filter As IFilterCriteria()) As NoteList
            Return GetNotes(sortCriteria, record, filter, True)
        End Function

        ''' <summary>A new note of a record with its text, dated now by the current user (what the host's
        ''' insert-note window records on OK).</summary>
        Public Function InsertNote(ByVal record As MutableEntities.MutableEntity, ByVal text As String) As Note
            Dim table = Framework.Store.Table("TBL_NOTE")
            Dim row = table.NewRow()
            Dim values As New Dictionary(Of String, Object) From {{"ID", Guid.NewGuid()}, {"NOTE_DATE", Now.Date}, {"NOTE_TIME", Now.ToString("HH:mm")}, {"REGARDING", text}, {"RECORD_MANAGER", Framework.CurrentUser.DisplayName}}
            For Each v In values
                If Not table.Columns.Contains(v.Key) Then table.Columns.Add(v.Key, v.Value.GetType())
                row(v.Key) = If(table.Columns(v.Key).DataType Is GetType(String), v.Value.ToString(), v.Value)
            Next
            table.Rows.Add(row)
            Dim n As New Note(Framework, row)
            n.SetLinks(LinkColumn(record), {record.ID.ToString()})
            Return n
        End Function

        ''' <summary>Deletes a note (its row of TBL_NOTE) for every record.</summary>
        Public Sub DeleteNote(ByVal note As Note)
            note.Row.Table.Rows.Remove(note.Row)
        End Sub

        Public Sub DeleteNoteForContact(ByVal contact As Contacts.Contact, ByVal note As Note)
            Unlink(contact, note)
        End Sub

        Public Sub DeleteNoteForCompany(ByVal company As Companies.Company, ByVal note As Note)
            Unlink(company, note)
        End Sub

        Public Sub DeleteNoteForGroup(ByVal group As Groups.Group, ByVal note As Note)
            Unlink(group, note)
        End Sub

        ''' <summary>Takes a record out of a note's links; the note stays for the others.</summary>
        Private Shared Sub Unlink(ByVal record As MutableEntities.MutableEntity, ByVal note As Note)
            Dim column = LinkColumn(record)
            note.SetLinks(column, note.Links(column).Where(Function(s) Not String.Equals(s, record.ID.ToString(), StringComparison.OrdinalIgnoreCase)))
        End Sub
    End Class
End Namespace
