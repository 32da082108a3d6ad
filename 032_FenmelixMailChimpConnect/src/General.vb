''' <summary>
''' Checks an API key by fetching mailing lists with it: an invalid-key error gives False, no
''' connection throws, and any other failure still counts as valid.
''' </summary>
Public Class General

  Public Shared Function IsAPIKeyValid(ByVal key As String) As Boolean

    Try
      Dim lists = MailingLists.GetMailingLists(key, Nothing)
    Catch ex As Exception
      Dim mc As MailChimpException
      If TypeOf ex Is MailChimpException Then
        mc = ex
        If mc.MainError = MailChimpException.ErrorType.NoConnection Then
          Throw New Exception("No Connection")
        ElseIf mc.MainError = MailChimpException.ErrorType.InvalidAPI Then
          Return False
        End If
      End If
    End Try

    Return True
  End Function

End Class
