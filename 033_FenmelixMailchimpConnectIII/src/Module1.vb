''' <summary>
''' Returns the part after an API key's single hyphen, so "abc-us6" gives "us6"; any other key gives
''' "us1".
''' </summary>
Module Module1

    Public Function GetDataCenter(ApiKey As String) As String
        Dim ParsedApiKey() As String = ApiKey.Split("-")
        If ParsedApiKey.GetLength(0) = 2 Then
            Return ParsedApiKey(1)
        Else
            Return "us1"
        End If
    End Function

End Module
