' Writes text values into ACT! record fields and reads field values back, keeping the matching
' controls on the layout in step. WriteDataToField picks a conversion from the descriptor's
' ACTFieldType code, turning input into a date, rounded decimal, whole number, cleaned digit
' string or boolean, and hands the typed value to SetFieldValue. SetFieldValue saves the record
' first, then updates, flashes and raises events on the layout control. Exceptions from the save
' are caught in each branch and reported through DisplayErrorMessage, after which the function
' returns Nothing. The GetFieldValue overloads resolve a descriptor from a field name by record
' type, and prefer the live control text when reading the record on screen.
Imports System.Globalization
Imports Fenmelix.ActMonitor

Public Enum NumberType
    Contact
    Group
    Company
    [Opp]
End Enum

Friend Module WriteToField
    ''' <summary>
    ''' Holds the current culture's decimal separator, captured once when the module is first used.
    ''' </summary>
    Public sDecimal As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

    ''' <param name="OldValue">Needed for field value change event (ActMonitor)</param>
    Public Function WriteDataToField( _
        ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, _
        ByVal Record As Object, _
        ByVal NewValue As String, _
        ByVal OldValue As String, _
        ByVal FlashControlAfterUpdate As Boolean) As String
        ' Each branch returns the text the field now shows. When the input cannot be converted,
        ' the raw text is still written but an empty string is returned. A type code not listed
        ' falls to Case Else and writes nothing.
        Select Case Field.ACTFieldType
            Case 10, 13
                ' A parseable date is stored as a Date and displayed with the short date pattern
                ' ("d") of the current culture, so the returned text can differ from what was
                ' typed.
                If IsDate(NewValue) Then
                    Dim Value As Date = CDate(NewValue)
                    Try
                        SetFieldValue(Record, Field, Value, Value.ToString("d"), OldValue, FlashControlAfterUpdate)
                        Return Value.ToString("d")
                    Catch ex As Exception
                        DisplayErrorMessage(Field, Value.ToString("d"), ex.Message)
                    End Try
                Else
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue, FlashControlAfterUpdate)
                        Return ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If
            ' These type codes take the input unchanged, with no parsing or validation.
            Case 1, 2, 3, 4, 5, 6, 16
                Try
                    SetFieldValue(Record, Field, NewValue, NewValue, OldValue, FlashControlAfterUpdate)
                    Return NewValue
                Catch ex As Exception
                    DisplayErrorMessage(Field, NewValue, ex.Message)
                End Try
            Case 8
                If IsNumeric(NewValue) Then
                    Dim Decimals As Integer = -1
                    Try
                        ' Any failure reading the precision leaves Decimals at -1, which skips
                        ' rounding below. A field with no precision attribute gets 0 from
                        ' GetDecimalAttribute instead.
                        Decimals = GetDecimalAttribute(Field)
                    Catch ex As Exception : End Try
                    Dim sNewValue As Decimal
                    If Decimals <> -1 Then
                        ' Rounds through a format string built from the precision. For example,
                        ' with Decimals = 2 the pattern is "0.00", so "3.14159" becomes "3.14" and
                        ' is parsed back to the Decimal 3.14. Format and CDec both use the current
                        ' culture, so the separator round-trips.
                        sNewValue = CDec(Format(CDec(NewValue), "0." & StrDup(Decimals, "0")))
                    Else
                        sNewValue = CDec(NewValue)
                    End If
                    Try
                        SetFieldValue(Record, Field, sNewValue, sNewValue, OldValue, FlashControlAfterUpdate)
                        ' The Decimal is returned through VB's implicit conversion to String.
                        Return sNewValue
                    Catch ex As Exception
                        DisplayErrorMessage(Field, NewValue, ex.Message)
                    End Try
                Else
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue, FlashControlAfterUpdate)
                        Return ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If
            Case 12
                If IsDate(NewValue) Then
                    Dim Value As Date = CDate(NewValue)
                    Try
                        SetFieldValue(Record, Field, Value, Value.ToString("g"), OldValue, FlashControlAfterUpdate)
                        Return Value.ToString("g")
                    Catch ex As Exception
                        DisplayErrorMessage(Field, Value.ToString("g"), ex.Message)
                    End Try
                Else
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue, FlashControlAfterUpdate)
                        Return ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If
            Case 9
                If IsNumeric(NewValue) Then
                    Dim Decimals As Integer = -1
                    Try
                        ' Uses the same precision lookup and rounding as the branch above. The
                        ' only difference is that an error message shows the rounded value rather
                        ' than the typed text.
                        Decimals = GetDecimalAttribute(Field)
                    Catch ex As Exception : End Try
                    Dim sNewValue As Decimal
                    If Decimals <> -1 Then
                        sNewValue = CDec(Format(CDec(NewValue), "0." & StrDup(Decimals, "0")))
                    Else
                        sNewValue = CDec(NewValue)
                    End If
                    Try
                        SetFieldValue(Record, Field, sNewValue, sNewValue, OldValue, FlashControlAfterUpdate)
                        Return sNewValue
                    Catch ex As Exception
                        DisplayErrorMessage(Field, CStr(sNewValue), ex.Message)
                    End Try
                Else
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue, FlashControlAfterUpdate)
                        Return ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If
            Case 7
                If IsNumeric(NewValue) Then
                    Dim sNewValue As Decimal = CDec(NewValue)
                    ' Rounds to a whole number by formatting with "0". For example, "12.6" becomes
                    ' "13", which is then converted to an Integer.
                    Dim iNewValue As Integer = CInt(sNewValue.ToString("0"))
                    Try
                        SetFieldValue(Record, Field, iNewValue, iNewValue, OldValue, FlashControlAfterUpdate)
                        Return iNewValue.ToString
                    Catch ex As Exception
                        DisplayErrorMessage(Field, iNewValue.ToString, ex.Message)
                    End Try
                Else
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue, FlashControlAfterUpdate)
                        Return ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If
            Case 17
                Dim sNewValue As String = ""
                If (NewValue Is Nothing) = False Then
                    ' Removes parentheses, dashes and periods before the numeric test. For
                    ' example, "(12)34-5.6" becomes "123456" and that cleaned string is what gets
                    ' stored.
                    sNewValue = NewValue.Replace("(", "").Replace(")", "").Replace("-", "").Replace(".", "")
                End If
                If IsNumeric(sNewValue) Then
                    Try
                        SetFieldValue(Record, Field, sNewValue, sNewValue, OldValue, FlashControlAfterUpdate)
                        Return sNewValue
                    Catch ex As Exception
                        DisplayErrorMessage(Field, sNewValue, ex.Message)
                    End Try
                Else
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue, FlashControlAfterUpdate)
                        Return ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If
            ' The value is written as given, but the return is always an empty string.
            Case 14
                Try
                    SetFieldValue(Record, Field, NewValue, NewValue, OldValue, FlashControlAfterUpdate)
                    Return ""
                Catch ex As Exception
                    DisplayErrorMessage(Field, "", ex.Message)
                End Try
            Case 11
                If IsDate(NewValue) Then
                    Dim Value As Date = CDate(NewValue)
                    Try
                        ' Times are stored as a Date but shown and returned with the short time
                        ' pattern ("t").
                        SetFieldValue(Record, Field, Value, Value.ToString("t"), OldValue, FlashControlAfterUpdate)
                        Return Value.ToString("t")
                    Catch ex As Exception
                        DisplayErrorMessage(Field, Value.ToString("t"), ex.Message)
                    End Try
                Else
                    Try
                        SetFieldValue(Record, Field, NewValue, NewValue, OldValue, FlashControlAfterUpdate)
                        Return ""
                    Catch ex As Exception
                        DisplayErrorMessage(Field, "", ex.Message)
                    End Try
                End If
            Case 0
                Dim Value As Boolean
                Try
                    ' Input that CBool cannot convert is reported and nothing is written to the
                    ' record.
                    Value = CBool(NewValue)
                Catch ex As Exception
                    DisplayErrorMessage(Field, NewValue, ex.Message)
                    Return Nothing
                End Try
                Try
                    SetFieldValue(Record, Field, Value, Value, OldValue, FlashControlAfterUpdate)
                    ' The Boolean comes back as "True" or "False" through implicit string
                    ' conversion.
                    Return Value
                Catch ex As Exception
                    DisplayErrorMessage(Field, NewValue, ex.Message)
                End Try
            Case Else
                Return Nothing
        End Select
        ' Reached only after a caught exception has already been shown in a message box.
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the error dialog from the field name, the attempted value and the exception text,
    ''' titled with the add-in's name.
    ''' </summary>
    Private Sub DisplayErrorMessage(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Value As String, ByVal Message As String)
        MessageBox.Show("Unable to write the value '" & Value & "' to field " & Field.Name & "." & vbCr & vbCr & _
                        "Reason given by ACT!: " & vbCr & Message, _
                        Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Field.SetValue and the late-bound Record.Update both run before any control work. If either
    ''' throws, the exception goes to the caller's Catch, so the control is left untouched and the
    ''' user sees an error.
    ''' </summary>
    Private Sub SetFieldValue(ByVal Record As Object, ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Value As Object, ByVal ValueToString As String, ByVal OldValue As String, ByVal FlashControlAfterUpdate As Boolean)
        Field.SetValue(Record, Value)
        Record.Update()
        '' Set the value for the control
        Dim ctrl As ACTFieldControl = CType(LayoutFieldManager.GetControl(Field.TableName, Field.ColumnName), ACTFieldControl)
        If (ctrl Is Nothing) = False Then
            '' Set the control value (if required)
            If ctrl.Value <> ValueToString Then
                ctrl.Value = ValueToString
            End If
            If FlashControlAfterUpdate Then
                ctrl.FlashControl(System.Drawing.Color.Red, System.Drawing.Color.White)
            End If
            ' Exceptions from the exit and change events are swallowed. Otherwise a failing event
            ' handler would reach the caller's Catch and report a save that has already succeeded.
            Try
                ctrl.RaiseExitEvent()
            Catch ex As Exception : End Try
            Try
                ' The change event fires only when the displayed text differs from OldValue, which
                ' is why callers must pass the value the field held before the write.
                If ValueToString <> OldValue Then
                    ctrl.RaiseChangeEvent()
                End If
            Catch ex As Exception : End Try
        End If
    End Sub

    Private Function GetDecimalAttribute(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor) As Integer
        Dim attr As Object
        Dim dec As Integer
        ' Each attribute is matched by its ToString text and cast on the first hit. If none
        ' matches, the loop ends and dec keeps its default of 0.
        For Each attr In Field.Attributes
            If InStr(attr.ToString, "DecimalPrecisionAttribute") > 0 Then
                Dim precision As Act.Framework.MutableEntities.DecimalPrecisionAttribute = CType(attr, Act.Framework.MutableEntities.DecimalPrecisionAttribute)
                dec = precision.Right
                Exit For
            End If
        Next attr
        Return dec
    End Function

    ''' <summary>
    ''' Returns record field value
    ''' </summary>
    ''' <param name="FieldName">ActFieldName to get value for</param>
    ''' <param name="Record">Current Record</param>
    ''' <param name="bCurrentRecord">True if retrieving data from current record that is displayed by the user</param>
    Public Function GetFieldValue(ByVal FieldName As String, ByVal Record As Object, ByVal bCurrentRecord As Boolean) As String
        Dim Field As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
        ' The descriptor lookup is chosen by record type. Records that are not a Contact, Company
        ' or Group leave Field as Nothing and the method returns Nothing.
        If TypeOf Record Is Act.Framework.Contacts.Contact Then
            Field = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(FieldName)
        ElseIf TypeOf Record Is Act.Framework.Companies.Company Then
            Field = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor(FieldName)
        ElseIf TypeOf Record Is Act.Framework.Groups.Group Then
            Field = Plugin.ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor(FieldName)
        End If
        If (Field Is Nothing) = False Then
            Dim Value As String = GetFieldValue(Field, Record, bCurrentRecord)
            ' In VB a Nothing string compares equal to String.Empty, so this test also keeps
            ' Replace from being called on Nothing. Non-empty values have every double quote
            ' replaced by "¸".
            If Value <> String.Empty Then
                Value = Value.Replace("""", "¸")
            End If
            Return Value
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns record field value
    ''' </summary>
    ''' <param name="Field">Field to retrieve data from (Act.Framework)</param>
    ''' <param name="Record">Current Record</param>
    ''' <param name="bCurrentRecord">True if retrieving data from current record that is displayed by the user</param>
    Public Function GetFieldValue(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Record As Object, ByVal bCurrentRecord As Boolean) As String
        If (Field Is Nothing) = False Then
            ' Fields with type code 10 are always read from the record object, even for the record
            ' on screen.
            If Field.ACTFieldType = 10 Then
                Return CStr(Field.GetValue(Record))
            Else
                If bCurrentRecord Then
                    ' For the displayed record, the layout control's text is preferred because it
                    ' can hold an edit not yet saved. When the field has no control on the layout,
                    ' the value comes from the record.
                    Dim ctrl As ACTFieldControl = CType(LayoutFieldManager.GetControl(Field.TableName, Field.ColumnName), ACTFieldControl)
                    If (ctrl Is Nothing) = False Then
                        Return ctrl.Value
                    Else
                        Return CStr(Field.GetValue(Record))
                    End If
                Else
                    Return CStr(Field.GetValue(Record))
                End If
            End If
        Else
            Return Nothing
        End If
    End Function

End Module
