' Turns field values into display strings for forms. FormatFieldValueForDisplay reads a value from
' a record through a field descriptor and swallows every read or format error, falling back to an
' empty string. FormatValueForDisplay1 and FormatValueForDisplay2 format values already extracted,
' keyed by FieldDataType or TypeOfField. Both turn stored "country~number" phones into
' "[country]number". They differ on times: the first builds a Date and uses the culture's short
' time, while the second rewrites 24-hour text as 12-hour AM/PM.
Imports System.ComponentModel
Imports Act.Framework
Imports Act.Framework.Database
Imports Fenmelix.ACTExpo
Imports Plugin.ACTAPPL

Public Class Display
  ''' <summary>
  ''' Returns "" when f is Nothing, when the value is Nothing or unreadable, or when formatting
  ''' throws.
  ''' </summary>
  Friend Shared Function FormatFieldValueForDisplay(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal record As Object) As String
    Dim ValueToDisplay As String = ""
    If Not f Is Nothing Then
      Dim Value As Object = Nothing
      Try : Value = CType(f, PropertyDescriptor).GetValue(record) : Catch ex As Exception : End Try
      If Not Value Is Nothing Then
        Select Case CType(f.ACTFieldType, FieldDataType)
          Case FieldDataType.DateOnly, FieldDataType.DateTime
            Try : ValueToDisplay = Format(Value, "Short Date") : Catch ex As Exception : End Try
          Case FieldDataType.TimeOnly
            Try : ValueToDisplay = Format(Value, "t") : Catch ex As Exception : End Try
          Case FieldDataType.PhoneNumber
            ' The phone value is re-read through the PhoneManager descriptor with the same name,
            ' giving a PhoneNumber with CountryCode and RawNumber. Spaces, dots and hyphens are
            ' stripped, so country 1 with "555-01.23" gives "[1]5550123".
            Dim pnfd As Act.Framework.Phones.PhoneNumberFieldDescriptor = Nothing : Try : pnfd = ACTAPPL.ActFramework.PhoneManager.GetPhoneNumberFieldDescriptor(CType(f, MemberDescriptor).Name) : Catch ex As Exception : End Try
            If Not pnfd Is Nothing Then
              Dim pn As Act.Framework.Phones.PhoneNumber = Nothing : Try : pn = CType(pnfd.GetValue(record), Act.Framework.Phones.PhoneNumber) : Catch ex As Exception : End Try
              If Not pn Is Nothing Then
                Try : ValueToDisplay = String.Format("[{0}]{1}", pn.CountryCode, pn.RawNumber.Replace(" ", "").Replace(".", "").Replace("-", "")) : Catch ex As Exception : End Try
              End If
            End If
          Case Else : Try : ValueToDisplay = Value.ToString : Catch ex As Exception : End Try
        End Select
      End If
    End If
    Return ValueToDisplay
  End Function


  ''' <summary>
  ''' Returns Nothing for a time without ":" and for a phone whose number part is empty.
  ''' </summary>
  Friend Shared Function FormatValueForDisplay1(ByVal Value As Object, ByVal ft As FieldDataType) As String
    Dim ValueToDisplay As String = Nothing

    If ft = FieldDataType.DateOnly OrElse ft = FieldDataType.DateTime Then
      ValueToDisplay = Format(Value, "Short Date")

    ElseIf ft = FieldDataType.TimeOnly Then
      If Value <> String.Empty AndAlso Value.ToString.Contains(":") Then
        Dim s() As String = Split(Value, ":")
        ' A new Date is midnight, so "14:05" adds 14 hours and 5 minutes, and "t" gives the
        ' culture's short time, such as "2:05 PM" under en-US. Any seconds part is ignored.
        Dim d As New Date()
        d = d.AddHours(CInt(s(0)))
        d = d.AddMinutes(CInt(s(1)))
        ValueToDisplay = Format(d, "t")
      End If

    ElseIf ft = FieldDataType.PhoneNumber Then
      ' Only exactly two parts are reformatted, with "1C" shown as "1": "1C~5550123" gives
      ' "[1]5550123". Any other split returns the value unchanged.
      Dim s() As String = Value.ToString.Split(New Char() {"~"c})
      If s.GetUpperBound(0) = 1 Then
        If s(0) = "1C" Then : s(0) = "1" : End If
        If s(1) <> String.Empty Then : ValueToDisplay = String.Format("[{0}]{1}", s(0), s(1)) : End If
      Else
        ValueToDisplay = Value
      End If
    Else
      ValueToDisplay = Value
    End If

    Return ValueToDisplay
  End Function

  Friend Shared Function FormatValueForDisplay2(ByVal Value As Object, ByVal ft As AutoForms.TypeOfField) As String
    Dim ValueToDisplay As String = Nothing

    If ft = AutoForms.TypeOfField.Date Then
      ValueToDisplay = Format(Value, "Short Date")
    ElseIf ft = AutoForms.TypeOfField.Time Then
      Dim dfi As System.Globalization.DateTimeFormatInfo = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat
      ' Only cultures whose AM designator is exactly "AM" are converted; other cultures get the
      ' raw value back.
      If dfi.AMDesignator = "AM" Then
        If Value Is Nothing OrElse Not Value.ToString.Contains(":") Then Return ValueToDisplay
        Dim s() As String = Split(Value, ":")
        ' "14:30" gives "2:30PM", "12:15" gives "12:15PM" and "00:45" gives "12:45AM". "09:00"
        ' stays "09:00AM" because s(0) is reused as written, and no space precedes the designator.
        If CDbl(s(0)) > 12 Then
          ValueToDisplay = String.Format("{0}:{1}{2}", CDbl(s(0)) - 12, s(1), _
                                         "PM")
        ElseIf CDbl(s(0)) = 12 Then
          ValueToDisplay = String.Format("{0}:{1}{2}", s(0), s(1), _
                                         "PM")
        Else
          ValueToDisplay = String.Format("{0}:{1}{2}", If(CDbl(s(0)) = 0, "12", s(0)), s(1), _
                                         "AM")
        End If
      Else
        ValueToDisplay = Value
      End If
    ElseIf ft = AutoForms.TypeOfField.Phone Then
      ' Same "country~number" rule as in FormatValueForDisplay1.
      Dim s() As String = Value.ToString.Split(New Char() {"~"c})
      If s.GetUpperBound(0) = 1 Then
        If s(0) = "1C" Then : s(0) = "1" : End If
        If s(1) <> String.Empty Then : ValueToDisplay = String.Format("[{0}]{1}", s(0), s(1)) : End If
      Else
        ValueToDisplay = Value
      End If
    Else
      ValueToDisplay = Value
    End If

    Return ValueToDisplay
  End Function

End Class
