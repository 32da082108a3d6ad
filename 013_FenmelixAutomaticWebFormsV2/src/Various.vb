' Text and timing helpers: one strips markup tags from a string, the other picks a minute offset
' that lands on a five-minute mark.
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports System.Text.RegularExpressions
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class Various

    Public Shared Function StripAllHTMLTags(ByVal syntax As String) As String

        Dim retVal As String = syntax

        ' If the replace throws, as on a Nothing input, the original value is returned.
        Try

            Dim replacement As String = ""

            ' Remove all tags
            Dim pattern As String = "<(?:[^>=]|='[^']*'|=""[^""]*""|=[^'""][^\s>]*)*>"
            ' Quoted attribute values may contain >, so <a title="x>y"> is removed whole.
            retVal = Regex.Replace(syntax, pattern, replacement, RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.Singleline Or RegexOptions.IgnorePatternWhitespace)


        Catch ex As Exception

        End Try

        Return retVal

    End Function

    Shared Function MinutesToAddToGetToSafeNext5minuteIncrement() As Integer
        Dim safeMinutes As Integer = 2

        Dim iMinDown As Integer = Now.Minute
        ' At minute 13, 13 mod 5 = 3 gives 2, not above safeMinutes, so 7 is returned, reaching
        ' minute 20.
        Dim iMinToAdd As Integer = 5 - (iMinDown Mod 5)

        If iMinToAdd = 0 Then
            Return 5
        ElseIf iMinToAdd > safeMinutes Then
            Return iMinToAdd
        Else
            Return iMinToAdd + 5
        End If

    End Function

End Class
