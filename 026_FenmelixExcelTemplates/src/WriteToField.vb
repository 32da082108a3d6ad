#Region " Imports "

Imports System.Windows.Forms

Imports System.Globalization
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Companies
Imports Act.Framework.MutableEntities
Imports Act.Framework.Database
Imports Act.Framework
Imports Fenmelix.Monitor

#End Region


''' <summary>
''' Converts template text to the type each ACT! field expects, writes it, and mirrors the result on
''' any open layout control.
''' </summary>
Module WriteToField

    ' Decimal Separator
    Public sDecimal As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

    ''' <summary>
    ''' Writes the value directly to the field.
    ''' </summary>
    ''' <param name="Field">The field descriptor.</param>
    ''' <param name="Record">The record.</param>
    ''' <param name="NewValue">The value.</param>
    ''' <param name="OldValue">The existing value in the field.</param>
    ''' <remarks></remarks>
    Public Function WriteDataToField(ByVal Field As DBFieldDescriptor, ByVal Record As Object, ByVal NewValue As String, ByVal OldValue As String) As String

        ' The returned text is what was written. A failed write returns Nothing, and field types
        ' not listed here are left untouched and also return Nothing.
        Select Case Field.ACTFieldType

            Case FieldDataType.Date, FieldDataType.Time
                If IsDate(NewValue) Then

                    ' The field receives the full Date, while the layout control and the return
                    ' value get the short date text for a Date field or the short time text for a
                    ' Time field.
                    Dim dTmp As Date = CDate(NewValue)
                    Dim sFmt As String = If(Field.ACTFieldType = FieldDataType.Time, "t", "d")

                    Try
                        SetFieldValue(Record, Field, dTmp, dTmp.ToString(sFmt), OldValue)
                        WriteDataToField = dTmp.ToString(sFmt)
                    Catch ex As Exception
                        DisplayErrorMessage(Field, dTmp.ToString(sFmt), ex.Message)
                    End Try

                Else

                    ' Text that is not a date is passed to the field unchanged and the caller gets
                    ' "" back. If the field rejects it, the Catch reports it.
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue)
                        WriteDataToField = ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try

                End If

            Case FieldDataType.Character, FieldDataType.Memo, FieldDataType.URL, FieldDataType.EmailAddress
                Try
                    SetFieldValue(Record, Field, NewValue, NewValue, OldValue)
                    WriteDataToField = NewValue
                Catch ex As Exception
                    DisplayErrorMessage(Field, NewValue, ex.Message)
                End Try

            Case FieldDataType.Number
                ' The new Value is a Number
                If IsNumeric(NewValue) Then

                    ' Check if Decimal Places are allowed
                    Dim iDP As Integer = -1
                    Try
                        ' GetDecimalAttribute returns 0 rather than -1 when no
                        ' DecimalPrecisionAttribute exists, so iDP stays -1 only if reading the
                        ' attributes throws.
                        iDP = GetDecimalAttribute(Field)
                    Catch ex As Exception
                        ' Do nothing, as Decimal places are not allowed
                    End Try

                    ' Format Number
                    Dim dTmp As Decimal
                    If iDP <> -1 Then
                        ' Rounds to the field's precision by formatting and re-parsing in the
                        ' current culture. With iDP = 2, "3.14159" formats as "3.14" and parses
                        ' back as 3.14.
                        dTmp = CDec(Format(CDec(NewValue), "0." & StrDup(iDP, "0")))
                    Else
                        dTmp = CDec(NewValue)
                    End If

                    Try
                        SetFieldValue(Record, Field, dTmp, CStr(dTmp), OldValue)
                        WriteDataToField = CStr(dTmp)
                    Catch ex As Exception
                        DisplayErrorMessage(Field, NewValue, ex.Message)
                    End Try
                Else
                    ' Sets a blank value since the field does not take wide char (Possibly a change of field type other than in excel)
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue)
                        WriteDataToField = ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If

            Case FieldDataType.Currency
                ' The new Value is a Currency Number
                If IsNumeric(NewValue) Then

                    ' Check if Decimal Places are allowed
                    Dim iDP As Integer = -1
                    Try
                        iDP = GetDecimalAttribute(Field)
                    Catch ex As Exception
                        ' Do nothing, as Decimal places are not allowed
                    End Try

                    ' Format Number
                    Dim dTmp As Decimal
                    If iDP <> -1 Then
                        ' Same rounding as the Number branch. With iDP = 2, "19.999" becomes
                        ' 20.00.
                        dTmp = CDec(Format(CDec(NewValue), "0." & StrDup(iDP, "0")))
                    Else
                        dTmp = CDec(NewValue)
                    End If

                    Try
                        SetFieldValue(Record, Field, dTmp, CStr(dTmp), OldValue)
                        WriteDataToField = CStr(dTmp)
                    Catch ex As Exception
                        DisplayErrorMessage(Field, CStr(dTmp), ex.Message)
                    End Try
                Else
                    ' Sets a blank value since the field does not take wide char (Possibly a change of field type other than in excel)
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue)
                        WriteDataToField = ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If

            Case FieldDataType.Integer
                If IsNumeric(NewValue) Then
                    ' Rounds to a whole number before CInt, so "41.7" becomes 42. A value beyond
                    ' the Integer range throws here, outside the Try, so the exception reaches the
                    ' caller instead of a message box.
                    Dim iTmp As Integer = CInt(CDec(NewValue).ToString("0"))
                    Try
                        SetFieldValue(Record, Field, iTmp, CStr(iTmp), OldValue)
                        WriteDataToField = iTmp.ToString
                    Catch ex As Exception
                        DisplayErrorMessage(Field, iTmp.ToString, ex.Message)
                    End Try
                Else
                    ' Sets a blank value since the field does not take wide char (Possibly a change of field type other than in excel)
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue)
                        WriteDataToField = ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If

            Case FieldDataType.Unknown ' A zip code: the host has no field type of its own for it.
                ' Brackets, hyphens and dots are removed before the numeric test, so "12345-6789"
                ' is stored as "123456789".
                Dim sTmp As String = NewValue.Replace("(", "").Replace(")", "").Replace("-", "").Replace(".", "")
                If IsNumeric(sTmp) Then
                    Try
                        SetFieldValue(Record, Field, sTmp, sTmp, OldValue)
                        WriteDataToField = sTmp
                    Catch ex As Exception
                        DisplayErrorMessage(Field, sTmp, ex.Message)
                    End Try
                Else
                    ' Sets a blank value since the field does not take wide char (Possibly a change of field type other than in excel)
                    Try
                        ' Postal codes containing letters fail IsNumeric, are written as typed,
                        ' and return "".
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue)
                        WriteDataToField = ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If

            Case FieldDataType.Phone
                ' Sets a blank value since the field does not take wide char (Possibly a change of field type other than in excel)
                Try
                    ' Phone values are written as typed and always return "", even when the write
                    ' succeeds.
                    SetFieldValue(Record, Field, NewValue, NewValue, OldValue)
                    WriteDataToField = ""
                Catch ex As Exception
                    DisplayErrorMessage(Field, "", ex.Message)
                End Try

            Case FieldDataType.DateTime
                If IsDate(NewValue) Then
                    Dim dTmp As Date = CDate(NewValue)
                    Try
                        ' "g" gives the short date plus the short time in the current culture. The
                        ' Date written to the field keeps its seconds.
                        SetFieldValue(Record, Field, dTmp, dTmp.ToString("g"), OldValue)
                        WriteDataToField = dTmp.ToString("g")
                    Catch ex As Exception
                        DisplayErrorMessage(Field, dTmp.ToString("g"), ex.Message)
                    End Try
                Else
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue)
                        WriteDataToField = ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If

            Case FieldDataType.TimeOnly
                If IsDate(NewValue) Then
                    Dim dTmp As Date = CDate(NewValue)
                    Try
                        ' Only the time of day is shown on the control. The whole Date is passed
                        ' to the field.
                        SetFieldValue(Record, Field, dTmp, dTmp.ToString("t"), OldValue)
                        WriteDataToField = dTmp.ToString("t")
                    Catch ex As Exception
                        DisplayErrorMessage(Field, dTmp.ToString("t"), ex.Message)
                    End Try
                Else
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue)
                        WriteDataToField = ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If

            Case FieldDataType.YesNo
                Dim bTmp As Boolean
                Try
                    ' CBool accepts "True", "False" or numeric text, where zero is False. Anything
                    ' else shows the error and exits, so nothing is written and Nothing is
                    ' returned.
                    bTmp = CBool(NewValue)
                Catch ex As Exception
                    DisplayErrorMessage(Field, NewValue, ex.Message)
                    Exit Function
                End Try
                Try
                    SetFieldValue(Record, Field, bTmp, CStr(bTmp), OldValue)
                    WriteDataToField = CStr(bTmp)
                Catch ex As Exception
                    DisplayErrorMessage(Field, NewValue, ex.Message)
                    Exit Function
                End Try

            End Select


    End Function

    ''' <summary>
    ''' Displays the appropriate error message.
    ''' </summary>
    ''' <param name="Field">The field descriptor.</param>
    ''' <param name="Value">The value.</param>
    ''' <param name="Message">The specific error message.</param>
    ''' <remarks></remarks>
    Private Sub DisplayErrorMessage(ByVal Field As DBFieldDescriptor, ByVal Value As String, ByVal Message As String)
        ' Chr(13) separates the lines. The box is modal, so processing waits until the user closes
        ' it.
        MessageBox.Show("Unable to write the value '" & Value & "' to field " & Field.Name & "." & Chr(13) & Chr(13) & "Reason given by ACT!: " & Chr(13) & Message, cAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
    End Sub

    ''' <summary>
    ''' Sets the field's value.
    ''' </summary>
    ''' <param name="Record">The record.</param>
    ''' <param name="Field">The field.</param>
    ''' <param name="Value">The value to set.</param>
    ''' <param name="ValueToString">The value set by .ToString.</param>
    ''' <param name="OldValue">The value that was already in the field before writing.</param>
    ''' <remarks>The field's value is set by the PropertyDescriptor. Then we make sure that any correct ACT!Control object displays the new value.</remarks>
    Private Sub SetFieldValue(ByVal Record As Object, ByVal Field As DBFieldDescriptor, ByVal Value As Object, ByVal ValueToString As String, ByVal OldValue As String)
        ' Set Value to the current record named "Record"
        Field.SetValue(Record, Value)

        ' This runs only after Field.SetValue succeeded. An exception there skips the layout
        ' update and reaches the caller's Catch. When the field is not on the open layout, only
        ' the record is changed.
        Dim ctx As ACTFieldControl = CType(LayoutFieldManager.GetControl(Field.TableName, Field.ColumnName), ACTFieldControl)

        If ctx IsNot Nothing Then

            ctx.Value = ValueToString
            Try
                ' Exit is raised before Change. Change fires only when the display text differs
                ' from OldValue, so rewriting an identical value reports no modification.
                ' Exceptions from either event are ignored, so the stored value stands even if a
                ' control handler fails.
                ctx.RaiseExitEvent()
            Catch ex As Exception
            End Try
            Try
                If ValueToString <> OldValue Then ctx.RaiseChangeEvent()
            Catch ex As Exception
                ' Do nothing
                ' Necessary because in plugin a .SetFieldValue was done to reset the Default Layout next to each data change in the field

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Get the decimal places allowed on a Number field.
    ''' </summary>
    ''' <param name="Field">The Field (type DBFieldDescriptor).</param>
    ''' <returns>The decimal places. 0 when no DecimalPrecisionAttribute is found.</returns>
    ''' <remarks></remarks>
    Private Function GetDecimalAttribute(ByVal Field As DBFieldDescriptor) As Integer
        Dim Attributesenumerator As IEnumerator = Field.Attributes.GetEnumerator()

        While Attributesenumerator.MoveNext
            ' Matches on the type name within ToString and returns the first match's Right. With
            ' no match the loop ends and the function returns 0.
            If InStr(Attributesenumerator.Current.ToString, "DecimalPrecisionAttribute") > 0 Then
                Dim DecimalAttribute As DecimalPrecisionAttribute = CType(Attributesenumerator.Current, DecimalPrecisionAttribute)

                Return DecimalAttribute.Right
            End If

        End While

    End Function

    ''' <summary>
    ''' This returns the value in the specified field of the CurrentRecord.
    ''' </summary>
    ''' <param name="FieldName">The FieldName</param>
    ''' <param name="Record">The Record</param>
    ''' <returns>The Field's value in the current Record</returns>
    ''' <remarks></remarks>
    Public Function GetFieldValue(ByVal FieldName As String, ByVal Record As Object, ByVal bCurrentRecord As Boolean) As String
        Dim ffe As DBFieldDescriptor

        ' Retrieve Record (Contact, Company etc.) to deal with
        ' Can NOT be assigned outside of GetFieldValue because it is only known once in the function
        If TypeOf Record Is Contact Then
            ' ffe stays Nothing for any other record type or an unknown field name, and the
            ' function then returns Nothing.
            ffe = ACTAPP.ActFramework.Contacts.GetContactFieldDescriptor(FieldName)
        ElseIf TypeOf Record Is Company Then
            ffe = ACTAPP.ActFramework.Companies.GetCompanyFieldDescriptor(FieldName)
        ElseIf TypeOf Record Is Group Then
            ffe = ACTAPP.ActFramework.Groups.GetGroupFieldDescriptor(FieldName)
        End If


        If ffe IsNot Nothing Then
            Return GetFieldValue(ffe, Record, bCurrentRecord)
        End If

    End Function

    ''' <summary>
    ''' This returns the value in the specified field of the CurrentRecord.
    ''' </summary>
    ''' <param name="Field">The Field</param>
    ''' <param name="Record">The Record</param>
    ''' <returns>The Field's value in the current Record</returns>
    ''' <remarks></remarks>
    Public Function GetFieldValue(ByVal Field As DBFieldDescriptor, ByVal Record As Object, ByVal bCurrentRecord As Boolean) As String
        If Field IsNot Nothing Then
            ' With bCurrentRecord, the open layout's control takes priority, so the on-screen text
            ' is read rather than the stored value. Without a control, the value comes from the
            ' record.
            If bCurrentRecord Then
                Dim ctx As ACTFieldControl = CType(LayoutFieldManager.GetControl(Field.TableName, Field.ColumnName), ACTFieldControl)
                If ctx IsNot Nothing Then
                    Return ctx.Value
                Else
                    Return CStr(Field.GetValue(Record))
                End If
            Else
                Return CStr(Field.GetValue(Record))
            End If
        End If

    End Function

End Module
