' Converts a value to the type a database field expects before it is written, choosing by the
' field's numeric ACT field type. A value that can't be converted becomes Nothing, and unlisted
' types pass through unchanged.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Public Class RecordFieldManager
    Public Shared Function FormatDataForFieldWriting(ByVal Field As DBFieldDescriptor, ByVal NewValue As Object) As Object
        Select Case Field.ACTFieldType
            Case 0
                Try
                    Return CBool(NewValue)
                Catch ex As Exception
                    Return Nothing
                End Try
            ' Type 7 takes integers: "12" becomes 12, while a numeric value beyond Integer range
            ' overflows and yields Nothing.
            Case 7
                Try
                    If IsNumeric(NewValue) Then Return CInt(NewValue) Else Return Nothing
                Catch ex As OverflowException
                    Return Nothing
                End Try
            Case 8, 9
                If IsNumeric(NewValue) Then Return CDec(NewValue) Else Return Nothing
            Case 10, 11, 12, 13
                If IsDate(NewValue) Then Return CDate(NewValue) Else Return Nothing
            Case Else
                Return NewValue
        End Select
    End Function
End Class
