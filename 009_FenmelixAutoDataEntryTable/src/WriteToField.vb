''' <summary>
''' Converts text typed for an Act database field into that field's data type, writes it to a record
''' and returns the text that was stored. WriteDataToField picks a conversion by ACTFieldType, then
''' validates and formats the input. It passes the typed value and its string form to SetFieldValue,
''' which writes through the field descriptor; when a layout control exists for the same table and
''' column, it also syncs the control's text and raises its exit and change events.
''' GetDecimalAttribute supplies the digit count used to round Currency and Decimal values. When
''' input is rejected or a caught write fails, a message box is shown and Nothing is returned.
''' </summary>
Module WriteToField
    ''' <summary>
    ''' Holds the current culture's decimal separator, read once when the module initializes, so a
    ''' later culture change does not update it.
    ''' </summary>
    Public sDecimal As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    ''' <summary>
    ''' NewValue is the raw text. OldValue is only passed on to SetFieldValue, where it decides
    ''' whether a change event is raised. An empty NewValue clears the field for every listed type
    ''' except Image, which rejects everything.
    ''' </summary>
    Public Function WriteDataToField(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Record As Object, ByVal NewValue As String, ByVal OldValue As String) As String
        ' Stays Nothing on every path that shows a message box, and for field types with no
        ' matching Case, so callers get Nothing whenever nothing was written.
        Dim sResult As String
        'Find the type of data in the returned value
        Select Case Field.ACTFieldType
            Case Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.SystemDate
                If IsDate(NewValue) Then
                    Dim dDate As Date
                    dDate = CDate(NewValue)
                    Try
                        ' A time part in NewValue is kept in the stored Date but dropped from the
                        ' short-date ("d") text that is pushed to the control and returned.
                        SetFieldValue(Record, Field, dDate, dDate.ToString("d"), OldValue)
                        sResult = dDate.ToString("d")
                    Catch ex As Exception
                        MessageBox.Show("Unable to write the value '" + dDate.ToString("d") + "' to field " + Field.Name + ".", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    If NewValue = "" Then
                        ' Clearing writes an empty String rather than a Date. Unlike the non-empty
                        ' write, this call is not inside a Try, so a failure here goes to the
                        ' caller.
                        SetFieldValue(Record, Field, CStr(""), "", OldValue)
                        sResult = ""
                    Else
                        MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + "." + vbCr + "because this field accepts only date values.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            ' These text-like types take NewValue unchanged, with no format check, so an Email
            ' field accepts any text.
            Case Act.Framework.Database.FieldDataType.Text, Act.Framework.Database.FieldDataType.Email, Act.Framework.Database.FieldDataType.HyperLink, Act.Framework.Database.FieldDataType.LongText, Act.Framework.Database.FieldDataType.Note, Act.Framework.Database.FieldDataType.Password, Act.Framework.Database.FieldDataType.SmartOrderKey
                Try
                    SetFieldValue(Record, Field, CStr(NewValue), NewValue, OldValue)
                    sResult = NewValue
                Catch ex As Exception
                    MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + ".", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Case Act.Framework.Database.FieldDataType.Currency
                If IsNumeric(NewValue) Then
                    ' -1 means the value is written unrounded; it stays -1 only if the attribute
                    ' lookup throws.
                    Dim lDecimals As Integer = -1
                    Try
                        lDecimals = GetDecimalAttribute(Field)
                    Catch ex As Exception
                    End Try
                    Dim dCurrency As Decimal
                    If lDecimals <> -1 Then
                        ' Rounds through a format string. With 2 digits the pattern is "0.00", so
                        ' under a culture using '.' the input "12.345" becomes the text "12.35"
                        ' and then the Decimal 12.35.
                        dCurrency = CDec(Format(CDec(NewValue), "0." + StrDup(lDecimals, "0")))
                    Else
                        dCurrency = CDec(NewValue)
                    End If
                    Try
                        ' CStr uses the current culture, the same one IsNumeric and CDec parsed
                        ' with, so the returned text reads back as the same number.
                        SetFieldValue(Record, Field, dCurrency, CStr(dCurrency), OldValue)
                        sResult = CStr(dCurrency)
                    Catch ex As Exception
                        MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + ".", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    If NewValue = "" Then
                        SetFieldValue(Record, Field, CStr(""), "", OldValue)
                        sResult = ""
                    Else
                        MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + "." + vbCr + "because this field accepts only numeric (currency) values.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            Case Act.Framework.Database.FieldDataType.DateTime
                If IsDate(NewValue) Then
                    Dim dDateTime As Date
                    dDateTime = CDate(NewValue)
                    Try
                        ' "g" gives the culture's short date plus short time, so seconds in
                        ' NewValue are stored in the Date but not shown in the returned text.
                        SetFieldValue(Record, Field, dDateTime, dDateTime.ToString("g"), OldValue)
                        sResult = dDateTime.ToString("g")
                    Catch ex As Exception
                        MessageBox.Show("Unable to write the value '" + dDateTime.ToString("g") + "' to field " + Field.Name + ".", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    If NewValue = "" Then
                        SetFieldValue(Record, Field, CStr(""), "", OldValue)
                        sResult = ""
                    Else
                        MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + "." + vbCr + "because this field accepts only datetime values.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            Case Act.Framework.Database.FieldDataType.Decimal
                If IsNumeric(NewValue) Then
                    Dim dDecimal As Decimal
                    Dim lDecimals As Integer = -1
                    Try
                        lDecimals = GetDecimalAttribute(Field)
                    Catch ex As Exception
                    End Try
                    If lDecimals <> -1 Then
                        ' Same rounding as the Currency case; the rounded Decimal is written, not
                        ' the formatted text.
                        dDecimal = CDec(Format(CDec(NewValue), "0." + StrDup(lDecimals, "0")))
                    Else
                        dDecimal = CDec(NewValue)
                    End If
                    Try
                        SetFieldValue(Record, Field, dDecimal, CStr(dDecimal), OldValue)
                        sResult = CStr(dDecimal)
                    Catch ex As Exception
                        MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + ".", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    If NewValue = "" Then
                        SetFieldValue(Record, Field, CStr(""), "", OldValue)
                        sResult = ""
                    Else
                        MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + "." + vbCr + "because this field accepts only numeric (decimal) values.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            Case Act.Framework.Database.FieldDataType.Double
                If IsNumeric(NewValue) Then
                    Dim dCurrency As Double
                    dCurrency = CDbl(NewValue)
                    ' The value is written as a Double, keeping any fraction.
                    Try
                        SetFieldValue(Record, Field, dCurrency, CStr(dCurrency), OldValue)
                        sResult = CStr(dCurrency)
                    Catch ex As Exception
                        MessageBox.Show("Unable to write the value '" + CStr(dCurrency) + "' to field " + Field.Name + ".", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    If NewValue = "" Then
                        SetFieldValue(Record, Field, CStr(""), "", OldValue)
                        sResult = ""
                    Else
                        MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + "." + vbCr + "because this field accepts only numeric (decimal) values.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            Case Act.Framework.Database.FieldDataType.Phone
                ' Strips ( ) - . and spaces so that "(555) 123-4567" becomes "5551234567". An empty
                ' NewValue stays empty, fails IsNumeric and reaches the clearing branch.
                Dim sPhoneNumber As String = NewValue.Replace("(", "").Replace(")", "").Replace("-", "").Replace(".", "").Replace(" ", "")
                ' IsNumeric checks the stripped text, so "555 123 4567" passes and is stored as
                ' "5551234567", while "555-CALL" becomes "555CALL" and is rejected. The original
                ' punctuation is never stored.
                If IsNumeric(sPhoneNumber) Then
                    Try
                        SetFieldValue(Record, Field, CStr(sPhoneNumber), sPhoneNumber, OldValue)
                        sResult = sPhoneNumber
                    Catch ex As Exception
                        MessageBox.Show("Unable to write the value '" + sPhoneNumber + "' to field " + Field.Name + "." + vbCr + "because this field accepts only phone values.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    If NewValue = "" Then
                        SetFieldValue(Record, Field, CStr(""), "", OldValue)
                        sResult = ""
                    Else
                        MessageBox.Show("Unable to write the value '" + sPhoneNumber + "' to field " + Field.Name + "." + vbCr + "because this field accepts only phone values.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            Case Act.Framework.Database.FieldDataType.Image
                ' Image fields are never written from text; every value, even an empty one, is
                ' rejected and Nothing is returned.
                MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + "." + vbCr + "because this field accepts only images.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case Act.Framework.Database.FieldDataType.Time
                If IsDate(NewValue) Then
                    Dim dHourMinute As Date
                    dHourMinute = CDate(NewValue)
                    Try
                        ' Only the short-time text is returned, but the Date passed to
                        ' SetFieldValue still carries whatever date part CDate produced.
                        SetFieldValue(Record, Field, dHourMinute, dHourMinute.ToString("t"), OldValue)
                        sResult = dHourMinute.ToString("t")
                    Catch ex As Exception
                        MessageBox.Show("Unable to write the value '" + dHourMinute.ToString("t") + "' to field " + Field.Name + ".", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    If NewValue = "" Then
                        SetFieldValue(Record, Field, CStr(""), "", OldValue)
                        sResult = ""
                    Else
                        MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + "." + vbCr + "because this field accepts only time values.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            Case Act.Framework.Database.FieldDataType.YesNo
                Dim bYesNo As Boolean
                If NewValue = "" Then
                    SetFieldValue(Record, Field, CStr(""), "", OldValue)
                    sResult = ""
                    ' Exit Select skips the conversion below, so empty text clears the field
                    ' instead of becoming False.
                    Exit Select
                End If
                Try
                    ' CBool accepts "True"/"False" or numeric text (nonzero is True); "Yes"/"No"
                    ' are also accepted. Any other text throws.
                    If String.Equals(NewValue, "Yes", StringComparison.OrdinalIgnoreCase) Then
                        bYesNo = True
                    ElseIf String.Equals(NewValue, "No", StringComparison.OrdinalIgnoreCase) Then
                        bYesNo = False
                    Else
                        bYesNo = CBool(NewValue)
                    End If
                Catch ex As Exception
                    MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + "." + vbCr + "because this field accepts only Yes/No values.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Leaving the Select here keeps an unparsable value from being written as the
                    ' default False.
                    Exit Select
                End Try
                Try
                    ' The Boolean is written, and its string form is "True" or "False", so a typed
                    ' "yes" comes back as "True".
                    SetFieldValue(Record, Field, bYesNo, CStr(bYesNo), OldValue)
                    sResult = CStr(bYesNo)
                Catch ex As Exception
                    MessageBox.Show("Unable to write the value '" + NewValue + "' to field " + Field.Name + ".", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
        End Select
        Return sResult
    End Function
    ''' <summary>
    ''' Field.SetValue runs first and is not caught here, so a failed write reaches the caller's Try
    ''' and no control is touched. ValueToString should be the same text the caller returns, because
    ''' it is both pushed into the control and compared with OldValue.
    ''' </summary>
    Private Sub SetFieldValue(ByVal Record As Object, ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Value As Object, ByVal ValueToString As String, ByVal OldValue As String)
        'Write the value to the record field
        Field.SetValue(Record, Value)
        'Update ACT! Control, if necessary
        Dim ctl As Fenmelix.Monitor.ACTFieldControl = Fenmelix.Monitor.LayoutFieldManager.GetControl(Field.TableName, Field.ColumnName)
        ' Nothing when the field has no control on the current layout; the record has still been
        ' written.
        If ctl IsNot Nothing Then
            ' Assigns only on a difference, so control text that already matches is not reset.
            If ctl.Value <> ValueToString Then ctl.Value = ValueToString
            'Raise field exit and contact changed events
            Try
                ' The exit event is raised even when nothing changed. Errors from either event are
                ' swallowed, so a write that reached the record is still reported as successful.
                ctl.RaiseExitEvent()
            Catch ex As Exception
            End Try
            Try
                ' Compares text, not values: OldValue "5" with new text "5" raises no change
                ' event, while "5" against "5.00" does.
                If ValueToString <> OldValue Then
                    ctl.RaiseChangeEvent()
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Scans the field's attributes by the text of each item's ToString and converts the first
    ''' match. Its Right value is the number of fraction digits the callers round to. If the
    ''' matching item is not that attribute type, the conversion throws, and callers catch this and
    ''' keep -1.
    ''' </summary>
    Private Function GetDecimalAttribute(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor) As Integer
        Dim enm As IEnumerator = Field.Attributes.GetEnumerator
        While enm.MoveNext
            If InStr(enm.Current.ToString, "DecimalPrecisionAttribute") > 0 Then
                Dim attr As Act.Framework.MutableEntities.DecimalPrecisionAttribute
                attr = enm.Current
                Return attr.Right
            End If
        End While
    End Function
End Module
