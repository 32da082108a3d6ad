' Strips apostrophe comments from multi-line text: each line-feed-separated line goes through
' GetComments, anything from its first apostrophe to the line's end is removed, and the lines are
' rejoined.
Imports System.Text

Module modRemoveComments
    Public Function RemoveComments(ByVal Expression As String) As String
        Dim i As Integer
        Dim sExpressions() As String
        Dim mc As RegularExpressions.MatchCollection

        sExpressions = Expression.Split(CChar(vbLf))

        For i = 0 To sExpressions.GetUpperBound(0)
            mc = GetComments(sExpressions(i))
            If mc.Count = 1 Then
                sExpressions(i) = sExpressions(i).Replace(mc.Item(0).ToString, "")
            End If
        Next i

        ' The empty separator drops the line feeds, so the lines run together with no break
        ' between them.
        Return Join(sExpressions, "")
    End Function

    Private Function GetComments(ByVal Expression As String) As RegularExpressions.MatchCollection
        Dim reg As New RegularExpressions.Regex("'{1}.*")

        Return reg.Matches(Expression)
    End Function
End Module
