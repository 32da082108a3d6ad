' Stand-in for the host's Act.Framework.Histories.HistoryFieldDescriptor: a field of TBL_HISTORY named
' by HistoryField (dates: HISTORY_DATE, Type: RESULT, the history type, LoggedBy: RECORD_MANAGER).
Namespace Act.Framework.Histories
    Public Class HistoryFieldDescriptor
        Inherits ComponentModel.DBFieldDescriptor

        Public Sub New(ByVal field As HistoryField)
            MyBase.New("TBL_HISTORY", ColumnOf(field), field.ToString(), If(field <= HistoryField.StartDateTime, "Date", "Character"), Nothing)
        End Sub

        Private Shared Function ColumnOf(ByVal field As HistoryField) As String
            Select Case field
                Case HistoryField.Type : Return "RESULT"
                Case HistoryField.LoggedBy : Return "RECORD_MANAGER"
                Case HistoryField.Regarding, HistoryField.RegardingText : Return "REGARDING"
                Case Else : Return "HISTORY_DATE"
            End Select
        End Function

        ''' <summary>The value of a history (its row) or of another record.</summary>
        Public Overrides Function GetValue(ByVal entity As Object) As Object
            If Not TypeOf entity Is History Then Return MyBase.GetValue(entity)
            Dim row = CType(entity, History).Row
            If row Is Nothing OrElse Not row.Table.Columns.Contains(ColumnName) OrElse IsDBNull(row(ColumnName)) Then Return Nothing
            Return row(ColumnName)
        End Function
    End Class
End Namespace
