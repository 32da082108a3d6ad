' Pulls fields out of decrypted license text by their delimiters: braces hold the registered item,
' angle brackets hold comma-separated deactivated items, and square brackets hold the purchase
' version. Each function uses only the first match, strips its two delimiter characters and
' returns Nothing when there is no match.
Imports System.Text.RegularExpressions

Namespace ACTExpo.Registration
Friend Class RegNumberItems

    ''' <summary>
    ''' For "x{jdoe}[21]" this returns "jdoe". Empty braces return an empty string, not Nothing.
    ''' </summary>
    Friend Shared Function GetRegisteredItem(ByVal Content As String) As String
        Dim regValue As String = "\{[^\}]*\}"

        Dim regex As Regex = New Regex(regValue)
        Dim match As Match

        match = regex.Match(Content)
        If match.Success Then
            Return match.Value.Substring(1, match.Value.Length - 2)
        Else
            Return Nothing

        End If
    End Function

    ''' <summary>
    ''' Lowercases and splits on commas without trimming, so "&lt;Bob, Ann&gt;" gives "bob" and "
    ''' ann". Empty brackets return Nothing, the same result as having no brackets.
    ''' </summary>
    Friend Shared Function GetDeactivatedItems(ByVal Content As String) As List(Of String)
        Dim regValue As String = "<[^>]*>"

        Dim regex As Regex = New Regex(regValue)
        Dim match As Match

        match = regex.Match(Content)
        If match.Success Then

            Dim result As String = match.Value.Substring(1, match.Value.Length - 2)
            If result <> String.Empty Then
                Dim list As List(Of String) = New List(Of String)
                list.AddRange(result.ToLower.Split(New [Char]() {CChar(",")}))
                Return list
            Else
                Return Nothing
            End If

        Else
            Return Nothing
        End If
    End Function

    Friend Shared Function GetVersionWhenPurchasedItem(ByVal Content As String) As String
        ' The inner class excludes '>' rather than ']', so the match runs from the first '[' to
        ' the last ']' with no '>' between them. "[18]" gives "18".
        Dim regValue As String = "\[[^>]*\]"

        Dim regex As Regex = New Regex(regValue)
        Dim match As Match

        match = regex.Match(Content)
        If match.Success Then
            Return match.Value.Substring(1, match.Value.Length - 2)
        Else
            Return Nothing

        End If
    End Function


End Class
End Namespace
