' Expands an autonumber syntax string into its final text. TreatFunctions first swaps each [Name]
' token for a clock value or the supplied next number, then finds text functions such as Ucase( or
' Left( and replaces each call with its result, from the last call back to the first. GetAllArgs
' cuts out the semicolon-separated arguments and GetValue evaluates one call. Placeholder
' characters become parentheses only at the end.
#Region " Imports "

Imports System.Text.RegularExpressions
#End Region

Module modAutonumberFunctions

#Region " Variables "

    ''' <summary>
    ''' Stand for literal parentheses; they become ( and ) only after all calls are evaluated, so
    ''' they never end an argument list early.
    ''' </summary>
    Friend OPENING_PARENTHESIS_PLACEHOLDER As String = "^"
    Friend CLOSING_PARENTHESIS_PLACEHOLDER As String = "~"

#End Region

#Region " Functions "

    ''' <summary>
    ''' Treats the functions and returns the value of the treatment.
    ''' </summary>
    ''' <param name="Record"></param>
    ''' <param name="Syntax"></param>
    ''' <param name="NextNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function TreatFunctions(ByVal Record As Object, ByVal Syntax As String, ByVal NextNumber As String) As String

        Dim allMatches As New ArrayList
        Dim arrFunctions As New SortedList
        Dim sFn As String
        Dim i As Integer

        ' With NextNumber "42", "INV-[NextNumber]" becomes "INV-42"; an unknown or empty name
        ' yields Nothing, and String.Replace with Nothing removes the token.
        allMatches = GetSystemVariablesInBetweenBrackets(Syntax)
        If allMatches.Count > 0 Then
            For i = 0 To allMatches.Count - 1
                Dim SystemVariable As String = GetSystemVariables(allMatches(i), NextNumber)
                Syntax = Syntax.Replace("[" & allMatches(i) & "]", SystemVariable)
            Next
        End If

        arrFunctions = GetFunctions(Syntax)
        If Not arrFunctions Is Nothing Then
            If arrFunctions.Count > 0 Then
                ' Calls are handled from the highest start index down, so a nested call, which
                ' starts later, is replaced first: "Left(Ucase(abc);2)" becomes "Left(ABC;2)" and
                ' then "AB", while earlier start indexes stay valid.
                For i = arrFunctions.Count - 1 To 0 Step -1
                    Dim iStart As Integer = arrFunctions.GetKey(i)
                    sFn = arrFunctions.GetByIndex(i)
                    ' iStart + sFn.Length is the index of "(", so the call text is the name, the
                    ' arguments and two parentheses; a call with no closing parenthesis is left as
                    ' it is.
                    Dim sAllArg As String = GetAllArgs(Syntax, CInt(iStart + sFn.Length))
                    If sAllArg Is Nothing Then Continue For
                    Dim arrArg As String() = sAllArg.Split(";"c)
                    Dim sFunctionValue As String = GetValue(Record, sFn, arrArg)
                    ' Text before iStart is kept unchanged; a Nothing result deletes the call
                    ' text.
                    Syntax = Syntax.Substring(0, iStart) & Syntax.Substring(iStart).Replace(Syntax.Substring(iStart, sFn.Length + sAllArg.Length + 2), sFunctionValue)
                Next
            End If
        End If

        Syntax = Syntax.Replace(OPENING_PARENTHESIS_PLACEHOLDER, "(").Replace(CLOSING_PARENTHESIS_PLACEHOLDER, ")")
        Return Syntax

    End Function
    Private Function GetSystemVariablesInBetweenBrackets(ByVal sExpression As String) As ArrayList

        Dim re As New System.Text.RegularExpressions.Regex("\[{1}\w*\]{1}")
        Dim MC As System.Text.RegularExpressions.MatchCollection
        Dim MCIndex As Integer
        Dim arrVariables As New ArrayList

        MC = re.Matches(sExpression)
        For MCIndex = 0 To MC.Count - 1
            arrVariables.Add(MC(MCIndex).ToString.Replace("[", "").Replace("]", ""))
        Next
        Return arrVariables

    End Function
    Private Function GetSystemVariables(ByVal Variable As String, ByVal NextNumber As String) As String

        ' Day, Month, Hour, Minute and Second are padded to two digits, so 7 gives "07".
        Select Case Variable
            Case "Time" : Return Format(Now, "Short time")
            Case "Day" : Return Format(DateAndTime.Day(Now), "00")
            Case "Month" : Return Format(Month(Now), "00")
            Case "Monthname" : Return MonthName(Month(Now), False)
            Case "Year" : Return CStr(Year(Now))
            Case "Hour" : Return Format(Hour(Now), "00")
            Case "Minute" : Return Format(Minute(Now), "00")
            Case "Second" : Return Format(Second(Now), "00")
            Case "NextNumber" : Return NextNumber
            Case Else : Return Nothing
        End Select

    End Function
    ''' <summary>
    ''' Maps start index to function name for every name found in any letter case and directly
    ''' followed by "(", kept in position order by the SortedList.
    ''' </summary>
    Private Function GetFunctions(ByVal Syntax As String) As SortedList

        Dim arrFunctionsList(10) As String
        Dim arrFunctions As New SortedList
        Dim sCurFnLower As String
        Dim iStartPos As Integer
        Dim iCurPos As Integer

        arrFunctionsList(0) = "Mid"
        arrFunctionsList(1) = "Ucase"
        arrFunctionsList(2) = "Lcase"
        arrFunctionsList(3) = "Trim"
        arrFunctionsList(4) = "Ltrim"
        arrFunctionsList(5) = "Rtrim"
        arrFunctionsList(6) = "Space"
        arrFunctionsList(7) = "Left"
        arrFunctionsList(8) = "Right"
        arrFunctionsList(9) = "Initials"
        arrFunctionsList(10) = "InternalRecordID"

        For iCurPos = 0 To arrFunctionsList.GetUpperBound(0)
            iStartPos = 0
            Do
                sCurFnLower = arrFunctionsList(iCurPos).ToLower
                iStartPos = CInt(Syntax.ToLower.IndexOf(sCurFnLower, iStartPos))
                If iStartPos <> -1 Then
                    iStartPos += arrFunctionsList(iCurPos).Length
                    ' For Trim, iStartPos - 5 is the character just before "Trim(", so in "Ltrim("
                    ' the L causes a skip and only the Ltrim entry remains; iStartPos > 4 keeps
                    ' that index from going negative.
                    If iStartPos < Syntax.Length AndAlso Syntax.Substring(iStartPos, 1) = "(" AndAlso Not (arrFunctionsList(iCurPos) = "Trim" AndAlso iStartPos > 4 AndAlso "lr".Contains(LCase(Syntax.Substring(iStartPos - 5, 1)))) Then
                        arrFunctions.Add(iStartPos - arrFunctionsList(iCurPos).Length, arrFunctionsList(iCurPos))
                    End If
                End If
            Loop Until iStartPos = -1
        Next
        Return arrFunctions

    End Function
    Private Function GetAllArgs(ByVal Syntax As String, ByVal iStartPos As Integer) As String

        Dim iEndPos As Integer
        ' For "Ucase(ab)" with iStartPos 5, the ")" is found at 8 and "ab" is returned; the
        ' arguments end at the first ")", so they cannot contain one.
        iEndPos = Syntax.IndexOf(")", iStartPos + 1)
        If iEndPos > -1 Then
            Return Syntax.Substring(CInt(iStartPos + 1), CInt(iEndPos - iStartPos - 1))
        Else
            Return Nothing
        End If

    End Function
    Private Function GetValue(ByVal Record As Object, ByVal fn As String, ByVal arg() As String) As Object

        Select Case LCase(fn)
            Case "mid"
                ' Mid needs three arguments, Left and Right two, the rest one; any other count or
                ' a non-numeric length falls through to Nothing.
                If arg.GetUpperBound(0) = 2 Then
                    If IsNumeric(arg(1)) AndAlso IsNumeric(arg(2)) Then
                        ' Spaces are stripped before slicing, so "a b c";2;2 works on "abc" and
                        ' returns "bc", as Mid counts from 1.
                        arg(0) = arg(0).Replace(" ", "")
                        Return Mid(arg(0), CInt(arg(1)), CInt(arg(2)))
                    End If
                End If
            Case "ucase" : If arg.GetUpperBound(0) = 0 Then Return UCase(arg(0))
            Case "lcase" : If arg.GetUpperBound(0) = 0 Then Return LCase(arg(0))
            Case "trim" : If arg.GetUpperBound(0) = 0 Then Return Trim(arg(0))
            Case "ltrim" : If arg.GetUpperBound(0) = 0 Then Return LTrim(arg(0))
            Case "rtrim" : If arg.GetUpperBound(0) = 0 Then Return RTrim(arg(0))
            Case "space" : If arg.GetUpperBound(0) = 0 Then If IsNumeric(arg(0)) Then Return Space(CInt(arg(0)))
            Case "left"
                If arg.GetUpperBound(0) = 1 Then
                    If IsNumeric(arg(1)) Then
                        arg(0) = arg(0).Replace(" ", "")
                        Return Left(arg(0), CInt(arg(1)))
                    End If
                End If
            Case "right"
                If arg.GetUpperBound(0) = 1 Then
                    If IsNumeric(arg(1)) Then
                        arg(0) = arg(0).Replace(" ", "")
                        Return Right(arg(0), CInt(arg(1)))
                    End If
                End If
            Case "initials" : If arg.GetUpperBound(0) = 0 Then Return GetInitials(arg(0))
            ' Arguments are ignored; the record's ID is returned as text, or Nothing when no
            ' record was given.
            Case "internalrecordid" : If Record IsNot Nothing Then Return Record.ID.ToString
        End Select

        Return Nothing

    End Function
    Private Function GetInitials(ByVal str As String) As String

        Dim InitialsResult As String = Nothing
        Dim Initial() As String
        str = str.Replace("""", "")
        ' After double quotes are removed, each space-separated piece adds its upper-cased first
        ' character, so "ann lee" gives "AL"; empty pieces add nothing.
        Initial = Split(str, " ")
        For i As Integer = 0 To Initial.GetUpperBound(0)
            InitialsResult += UCase(Left(Initial(i), 1))
        Next
        Return InitialsResult

    End Function

#End Region

End Module
