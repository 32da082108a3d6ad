' Pulls bracketed tokens out of an expression string and returns their inner text, without
' brackets, as an ArrayList in match order.
Imports System.Text.RegularExpressions

Module RegularExpressions
    Public Function GetSystemVariablesInBetweenBrackets(ByVal sExpression As String) As ArrayList
        ' "[Date]" gives "Date", and "[]" gives an empty string; "[Contact.Name]" doesn't match,
        ' because "." isn't a word character.
        Dim re As New Regex("\[{1}\w*\]{1}")
        Dim stringList As New ArrayList
        Dim mc As MatchCollection = re.Matches(sExpression)
        Dim i As Integer
        For i = 0 To mc.Count - 1
            stringList.Add(mc(i).ToString().Replace("[", "").Replace("]", ""))

        Next
        Return stringList
    End Function

    Public Function GetACTFieldsInBetweenBrackets(ByVal sExpression As String) As ArrayList
        ' Needs exactly one dot: "[Contact.Name]" gives "Contact.Name", while "[a.b.c]" doesn't
        ' match.
        Dim re As New Regex("\[{1}\w*\.\w*\]{1}")
        Dim stringList As New ArrayList
        Dim mc As MatchCollection = re.Matches(sExpression)
        Dim i As Integer
        For i = 0 To mc.Count - 1
            stringList.Add(mc(i).ToString().Replace("[", "").Replace("]", ""))
        Next
        Return stringList
    End Function
End Module
