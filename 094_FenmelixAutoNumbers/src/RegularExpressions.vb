' Pulls bracketed tokens out of an expression string with regular expressions and returns each
' token's text, brackets removed, in order of appearance, keeping duplicates.
Imports System
Imports System.Collections
Imports System.Text.RegularExpressions

Friend Module RegularExpressions

#Region "System variables"

    Public Function GetSystemVariablesInBetweenBrackets(ByVal sExpression As String) As ArrayList

        ' Only letters, digits and underscores may sit between the brackets, so
        ' "[Year]-[ACT.Name]" yields just "Year"; an empty "[]" yields an empty string.
        Dim oRegEx As New System.Text.RegularExpressions.Regex("\[{1}\w*\]{1}")
        Dim oArrayList As New ArrayList

        Dim iStringCount As Integer

        Dim oMatchCollection As System.Text.RegularExpressions.MatchCollection = oRegEx.Matches(sExpression)

        For iStringCount = 0 To oMatchCollection.Count - 1

            oArrayList.Add(oMatchCollection(iStringCount).ToString.Replace("[", "").Replace("]", ""))

        Next

        Return oArrayList

    End Function

    Public Function GetACTFieldsInBetweenBrackets(ByVal sExpression As String) As ArrayList

        ' Needs exactly one dot between word runs, so that input yields "ACT.Name"; either side
        ' may be empty, as in "[.]".
        Dim oRegEx As New System.Text.RegularExpressions.Regex("\[{1}\w*\.\w*\]{1}")
        Dim oArrayList As New ArrayList

        Dim iStringCount As Integer

        Dim oMatchCollection As System.Text.RegularExpressions.MatchCollection = oRegEx.Matches(sExpression)

        For iStringCount = 0 To oMatchCollection.Count - 1

            oArrayList.Add(oMatchCollection(iStringCount).ToString.Replace("[", "").Replace("]", ""))

        Next

        Return oArrayList

    End Function

#End Region
End Module
