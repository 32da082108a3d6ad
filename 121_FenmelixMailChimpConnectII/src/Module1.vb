' Helpers that take a data-center suffix from an API key and check a key by trying to list its
' mailing lists.
Imports Fenmelix.MailChimpConnectII.Errors

Module Module1

    Function GetDataCenter(ApiKey As String) As String

        Dim subStrings() As String
        subStrings = ApiKey.Split(CChar("-"))

        ' "abc-us5" splits into two parts and returns "us5". A key with no dash, or with more than
        ' one dash, falls back to "us1".
        If subStrings.GetLength(0) = 2 Then Return subStrings(1)

        Return "us1"

    End Function

    Function IsAPIKeyValid(key As String) As Boolean

        Dim o As List(Of MailingList)
        Dim ex As Exception
        ex = Nothing

        Try
            o = MailingLists.GetMailingLists(key, Nothing, Nothing, Nothing, ex)
            ' Only a MailChimpAPIException marks the key as invalid. Any other error reported
            ' through ex still gives True.
            If TypeOf ex Is MailChimpAPIException Then Return False
        Catch apiEx As MailChimpAPIException

            Return False

        End Try

        Return True

    End Function

End Module
