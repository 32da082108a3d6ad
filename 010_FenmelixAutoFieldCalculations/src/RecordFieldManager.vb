' Converts a value to the .NET type that matches a field's data type before the value is written.
' It returns Nothing when the value cannot be converted.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database

Public Class RecordFieldManager
    Public Shared Function FormatDataForFieldWriting(ByVal Field As DBFieldDescriptor, ByVal NewValue As Object) As Object
        Select Case Field.ACTFieldType
            Case FieldDataType.Boolean
                ' A failed Boolean conversion falls through to Return Nothing.
                Try
                    Return CBool(NewValue)
                Catch ex As Exception

                End Try
            Case FieldDataType.Integer
                Try
                    ' CInt rounds half to even, so "2.5" becomes 2. Non-numeric input falls
                    ' through to Nothing, and overflow returns Nothing.
                    If IsNumeric(NewValue) Then Return CInt(NewValue)
                Catch ex As OverflowException
                    Return Nothing
                End Try
            Case FieldDataType.Currency, FieldDataType.Numeric
                If IsNumeric(NewValue) Then Return CDec(NewValue)
            Case FieldDataType.DateTime, FieldDataType.Date, FieldDataType.Time, FieldDataType.MonthYear
                If IsDate(NewValue) Then Return CDate(NewValue)
            ' Any other field type, such as text, is returned unchanged.
            Case Else
                Return NewValue
        End Select

        Return Nothing

    End Function 'FormatDataForFieldWriting
End Class
