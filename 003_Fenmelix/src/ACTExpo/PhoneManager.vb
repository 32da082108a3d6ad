Imports Act.Framework.Phones
Imports Act.UI

Namespace ACTExpo
Public Class PhoneManager

  Public Shared Function SetPhone(record As Object, ByVal fieldRealName As String, rawNumber As String, countryCode As String, Optional isCanada As Boolean = False) As PhoneNumber
    ' CInt throws on a country code that is not numeric.
    Return SetPhone1(ActApplication.Instance.ActFramework, record, fieldRealName, rawNumber, CInt(countryCode), isCanada)
  End Function

  Public Shared Function SetPhone(record As Object, ByVal fieldRealName As String, rawNumber As String, countryCode As Integer, Optional isCanada As Boolean = False) As PhoneNumber
    Return SetPhone1(ActApplication.Instance.ActFramework, record, fieldRealName, rawNumber, countryCode, isCanada)
  End Function

  ''' <summary>
  ''' Overload of setPhone that allows to specify an ACTFramework that differs from the current.  E.G. in Add in that runs both for 
  ''' Fenmelix and Express.
  ''' </summary>
  ''' <param name="actFM">The ACTFramerwork.  In some situations (e.g. in an add in)it differs from the current one.</param>
  ''' <param name="record">The record containing the phone</param>
  ''' <param name="fieldRealName">The field's realname.  E.g. contacte.sUSField1</param>
  ''' <param name="rawNumber">The phone number as specified by the user.  In UI forms with phone masks, would be the text box.text</param>
  ''' <param name="countryCode">The area code.  This gets a 1 if from Canada/USA otherwise is used to identify the aproppriate mask.</param>
  ''' <param name="isCanada">True to use the mask for Canadian numbers (start with a # sign).  By default, the number is assumed to be in the North American scheme.</param>
  ''' <returns></returns>
  ''' <remarks>Return the number that was added if successful or nothing if failure.</remarks>
  Public Shared Function SetPhone1(actFM As Act.Framework.ActFramework, record As Object, ByVal fieldRealName As String, rawNumber As String, countryCode As Integer, Optional isCanada As Boolean = False) As PhoneNumber
    Dim Result As PhoneNumber = Nothing
    Dim phoneField As PhoneNumberFieldDescriptor = Nothing
    Dim NewValue As String

    Try
      ' A failed lookup leaves phoneField as Nothing, and the method then returns Nothing.
      phoneField = actFM.PhoneManager.GetPhoneNumberFieldDescriptor(fieldRealName) 'throws in case of in correct real name
    Catch ex As Exception
      'do nothing
    End Try

    If phoneField IsNot Nothing Then
      Dim phoneMask As Mask = GetPhoneMask(actFM, countryCode, isCanada)

      If phoneMask IsNot Nothing Then
        NewValue = rawNumber 'default
        ' '%' in the stored mask becomes '#' so that MaskedTextBox treats it as a digit
        ' placeholder.
        Dim mask As String = phoneMask.MaskText.Replace("%", "#")
        If Not mask = String.Empty AndAlso Not rawNumber = String.Empty Then
          'If possible, Format raw number unmasked
          Dim digitsOnly = System.Text.RegularExpressions.Regex.Replace(rawNumber, "[^\d]", "")
          ' Example: mask "(###) ###-####" with raw "555.123.4567" gives digits "5551234567" and
          ' the value "(555) 123-4567".
          If mask.Contains("#") Then   'A masked edit box
            Dim tmp As New MaskedTextBox(mask)
            tmp.Text = digitsOnly
            NewValue = tmp.Text
            tmp = Nothing
          Else  'an edit box
            ' A mask with no placeholder is put in front of the digits as literal text.
            NewValue = mask & digitsOnly
          End If
        End If
        Dim phoneNU As New Act.Framework.Phones.PhoneNumber(NewValue, rawNumber, phoneMask, countryCode)
        Try
          phoneField.SetValue(record, phoneNU)
          record.Update()
          Result = phoneNU
        Catch ex As Exception
          ' Retries with the United States mask and the raw number left unformatted. Result is
          ' the number the retry saved, or Nothing if the retry fails as well.
          Result = TryCast(SetPhone(actFM, record, phoneField, rawNumber), PhoneNumber)
        End Try
      End If
    End If

    Return Result
  End Function

  Private Shared Function SetPhone(actFM As Act.Framework.ActFramework, record As Object, ByVal field As PhoneNumberFieldDescriptor, ByVal rawNumber As String)
    Dim Result As PhoneNumber = Nothing
    Dim phoneMask As Mask = GetPhoneMask(actFM, "1", False)

    If phoneMask IsNot Nothing Then
      Dim oPhoneNumber As New PhoneNumber(rawNumber, rawNumber, phoneMask, 1)
      Try
        field.SetValue(record, oPhoneNumber)
        record.Update()
        Result = oPhoneNumber
      Catch ex As Exception
        'do nothing
      End Try
    End If

    Return Result
  End Function

  Private Shared Function GetPhoneMask(actFM As Act.Framework.ActFramework, ByVal countryCode As String, isCanada As Boolean) As Mask
    Dim Result As Mask = Nothing, CountryName As String = Nothing

    ' Code 1 is shared by Canada and the United States, so isCanada picks between them. Other
    ' codes are looked up by the framework.
    If countryCode = "1" AndAlso isCanada Then
      CountryName = "Canada"
    ElseIf countryCode = 1 Then
      CountryName = "United States"
    Else
      CountryName = actFM.PhoneManager.GetCountryFromCountryCode(countryCode)
    End If

    ' In VB, Nothing compares equal to String.Empty, so an unknown country also skips this block.
    If CountryName <> String.Empty Then
      Result = actFM.PhoneManager.GetDefaultMask(CountryName, False)
      If Result Is Nothing Then
        actFM.PhoneManager.GetDefaultMask(CountryName, False)
        ' Falls back to the first active mask tied to the country by name.
        For Each _mask As Mask In actFM.PhoneManager.GetActiveMasks
          If _mask.Country IsNot Nothing AndAlso _mask.Country.Name = CountryName Then
            Result = _mask
            Exit For
          End If
        Next
      End If
    End If

    If Result Is Nothing Then
      If CountryName <> String.Empty Then
        Dim Country As Country = actFM.PhoneManager.AddCountry(CountryName)
        Try
          ' Last resort: adds the country with a 32-placeholder all-digit mask, so any number can
          ' be stored.
          Result = actFM.PhoneManager.AddMask("%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%", Country, False)
        Catch ex As Exception
          'do nothing
        End Try
      End If
    End If

    Return Result
  End Function
End Class
End Namespace
