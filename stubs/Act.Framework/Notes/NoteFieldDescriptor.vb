' Stand-in for the host's Act.Framework.Notes.NoteFieldDescriptor: a field of TBL_NOTE named by
' NoteField (dates: NOTE_DATE, LoggedBy: RECORD_MANAGER, NoteText: REGARDING, the note's text).
Namespace Act.Framework.Notes
    Public Class NoteFieldDescriptor
        Inherits ComponentModel.DBFieldDescriptor

        Public Sub New(ByVal field As NoteField)
            MyBase.New("TBL_NOTE", If(field = NoteField.LoggedBy, "RECORD_MANAGER", If(field = NoteField.NoteText, "REGARDING", "NOTE_DATE")),
                       field.ToString(), If(field <= NoteField.LastModified, "Date", "Character"), Nothing)
        End Sub

        ''' <summary>The value of a note (its row) or of another record.</summary>
        Public Overrides Function GetValue(ByVal entity As Object) As Object
            If Not TypeOf entity Is Note Then Return MyBase.GetValue(entity)
            Dim row = CType(entity, Note).Row
            If Not row.Table.Columns.Contains(ColumnName) OrElse IsDBNull(row(ColumnName)) Then Return Nothing
            Return row(ColumnName)
        End Function
    End Class
End Namespace
