''' <summary>
''' Marks each semicolon with backslashes according to how deeply it is nested in parentheses, so
''' nested separators can be told apart from outer ones. Existing markers are stripped first, so
''' marked input is re-marked rather than doubled.
''' </summary>
Module modParenthesis

  Public Function TreatParenthesis(ByVal Calc As String) As String
    Dim StrOut As String = ""
    Dim I As Integer
    Dim oneChar As String = ""
    Dim level As Integer = 0

    ' Runs only when a "\;" marker is present.
    If Not (Calc.IndexOf("\;") = -1) Then Calc = RemoveAllSlashes(Calc)

    For I = 1 To Calc.Length
      oneChar = Mid(Calc, I, 1)

      ' To manage Statement in the dissacording way
      If oneChar = "(" Then
        level += 1
      ElseIf oneChar = ")" Then
        level -= 1
      ElseIf oneChar = ";" Then
        ' For "(a;(b;c))", the first semicolon is at level 1 and stays bare, while the second is
        ' at level 2 and becomes "\;".
        oneChar = AddSlashes(level) & oneChar
      End If

      StrOut += oneChar
    Next

    Return StrOut
  End Function

  Private Function AddSlashes(ByVal Count As Integer)
    Dim I As Integer
    Dim str As String = ""

    ' Gives Count - 1 backslashes, and none for a Count of 1 or less.
    For I = 2 To Count
      str += "\"
    Next
    Return str
  End Function

  Private Function RemoveAllSlashes(ByVal str As String) As String
    Dim I As Integer
    Dim oneChar As String = ""
    Dim nextChar As String = ""
    Dim StrOut As String = ""

    For I = 1 To str.Length
      oneChar = Mid(str, I, 1)
      If oneChar = "\" Then
        nextChar = Mid(str, I + 1, 1)
        ' In "\\;" each backslash is followed by a backslash or a semicolon, so both are dropped
        ' and only ";" remains. A backslash before any other character is kept.
        If nextChar = "\" OrElse nextChar = ";" Then
          oneChar = ""
        End If
      End If
      StrOut += oneChar
    Next

    Return StrOut
  End Function
End Module
