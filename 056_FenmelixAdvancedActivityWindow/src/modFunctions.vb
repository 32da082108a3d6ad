Module modFunctions
#Region "Functions"

    Friend OPENING_PARENTHESIS_PLACEHOLDER As String = "^"
    Friend CLOSING_PARENTHESIS_PLACEHOLDER As String = "~"

    ''' <summary>
    ''' Expands [Variables] first, then function calls from the rightmost start position to the
    ''' leftmost. Inner calls are therefore replaced before outer ones. Example:
    ''' "Ucase(Left(abc;2))" becomes "Ucase(ab)" and then "AB".
    ''' </summary>
    Friend Function TreatFunctions(ByVal Record As Object, ByVal Syntax As String, ByVal activityType As Act.Framework.Activities.ActivityType) As String

        Dim arraylist1 As New ArrayList
        Dim aFunctions As New SortedList
        Dim buf As String

        '1. Get the System variables between brackets "[...]" if any
        'GetSystemVariablesInBetweenBrackets fills "arrayList1"
        arraylist1 = GetSystemVariablesInBetweenBrackets(Syntax)
        If arraylist1.Count > 0 Then
            For i As Integer = 0 To arraylist1.Count - 1
                Dim replaceBy As String = GetSystemVariables(CType(arraylist1.Item(i), String))
                ' An unknown variable yields Nothing, so "[Name]" is removed from the text.
                Syntax = Syntax.Replace("[" & arraylist1.Item(i) & "]", replaceBy)
            Next
        End If

        '2. Get the functions if any
        'For each function one must find the arguments which is done in the GetAllArgs function
        aFunctions = GetFunctions(Syntax)
        If Not aFunctions Is Nothing AndAlso aFunctions.Count > 0 Then
            ' Going right to left keeps the stored start positions of the earlier calls valid
            ' while later text changes length.
            For i As Integer = aFunctions.Count - 1 To 0 Step -1
                Dim iStartPos As Integer = CInt(aFunctions.GetKey(i)) 'This key represents the start position in the string
                buf = CStr(aFunctions.GetByIndex(i)) 'aFunctions contains as Value the function name, as key the start position of the function in the instruction

                'Get all arguments and put them in an array "arg"
                Dim AllArgs As String
                Dim arg() As String
                ' iStartPos + buf.Length is the index of the opening "(".
                AllArgs = modFunctions.GetAllArgs(Syntax, iStartPos + buf.Length)
                If AllArgs Is Nothing Then Continue For

                arg = AllArgs.Split(";"c)

                ' When the arguments do not fit, GetValue returns Nothing and the whole call is
                ' removed.
                Dim NewValue As String = CStr(GetValue(Record, buf, arg, activityType))

                ' Length is name + arguments + 2 parentheses, e.g. "Trim( a )" is 4 + 3 + 2 = 9
                ' characters. Replacing only from iStartPos onward leaves identical text before it
                ' untouched.
                Syntax = Syntax.Substring(0, iStartPos) & Syntax.Substring(iStartPos).Replace(Syntax.Substring(iStartPos, buf.Length + AllArgs.Length + 2), NewValue)
            Next
        End If

        ' The placeholders become real parentheses only now, so they are never parsed as calls.
        Syntax = Syntax.Replace(OPENING_PARENTHESIS_PLACEHOLDER, "(").Replace(CLOSING_PARENTHESIS_PLACEHOLDER, ")")

        Return Syntax

    End Function

    Private Function GetSystemVariablesInBetweenBrackets(ByVal sExpression As String) As ArrayList

        ' Only word characters are matched, so "[First name]" is left as is, while "[]" matches an
        ' empty name.
        Dim Rg As New System.Text.RegularExpressions.Regex("\[{1}\w*\]{1}")
        Dim m As System.Text.RegularExpressions.MatchCollection
        Dim i As Integer
        Dim lstReturn As New ArrayList

        m = Rg.Matches(sExpression)
        For i = 0 To m.Count - 1
            lstReturn.Add(m(i).ToString.Replace("[", "").Replace("]", ""))
        Next

        Return lstReturn

    End Function

    Private Function GetSystemVariables(ByVal Variable As String) As String
        Dim buf As String

        Select Case Variable 'Case Sensitive
            Case "Time"
                ' The named format follows the current culture.
                buf = Format(Now, "Short time")
            Case "Day"
                ' Padded to two digits, e.g. day 5 gives "05"; Year is not padded.
                buf = Format(Microsoft.VisualBasic.DateAndTime.Day(Now), "00")
            Case "Month"
                buf = Format(Microsoft.VisualBasic.DateAndTime.Month(Now), "00")
            Case "Monthname"
                buf = MonthName(Microsoft.VisualBasic.DateAndTime.Month(Now))
            Case "Year"
                buf = CStr(Year(Now))
            Case "Hour"
                buf = Format(Microsoft.VisualBasic.DateAndTime.Hour(Now), "00")
            Case "Minute"
                buf = Format(Microsoft.VisualBasic.DateAndTime.Minute(Now), "00")
            Case "Second"
                buf = Format(Microsoft.VisualBasic.DateAndTime.Second(Now), "00")
            Case Else
                buf = Nothing
        End Select
        Return buf

    End Function

    Private Function GetFunctions(ByVal Syntax As String) As SortedList

        ' Must stay in step with the cases in GetValue.
        Dim aFunctions(11) As String
        Dim lstReturn As New SortedList

        'If you add a new function don't forget to handle it in Function GetValue
        aFunctions(0) = "Mid"
        aFunctions(1) = "Ucase"
        aFunctions(2) = "Lcase"
        aFunctions(3) = "Trim"
        aFunctions(4) = "Ltrim"
        aFunctions(5) = "Rtrim"
        aFunctions(6) = "Space"
        aFunctions(7) = "Left"
        aFunctions(8) = "Right"
        aFunctions(9) = "Initials"
        aFunctions(10) = "InternalRecordID"
        aFunctions(11) = "AutoNumber"

        'We should use an instring and loop here because one function can be used 
        'more than once in the line (ex.:trim)
        Dim IntCount As Integer
        Dim Occur As Integer
        For IntCount = 0 To aFunctions.GetUpperBound(0)
            Occur = 0
            Do
                'Returns the position of the next occurrence (case insensitive)
                Occur = Syntax.ToLower.IndexOf(aFunctions(IntCount).ToLower, Occur)
                '-1 means the function is not found, otherwise the position where it was found.
                If Not Occur = -1 Then
                    ' Moving past the name makes the next search start after this match.
                    Occur += aFunctions(IntCount).Length
                    'We have to test if after the function there is an opening parenthesis
                    'Otherwise we take it that is is not really a function because
                    'users often give a name to their activities which shows a word like a function, etc.
                    If Occur < Syntax.Length AndAlso Syntax.Substring(Occur, 1) = "(" AndAlso Not (aFunctions(IntCount) = "Trim" AndAlso Occur > 4 AndAlso "lr".Contains(LCase(Syntax.Substring(Occur - 5, 1)))) Then
                        ' Keyed by start position, so the list is ordered left to right for
                        ' TreatFunctions.
                        lstReturn.Add(Occur - aFunctions(IntCount).Length, aFunctions(IntCount))
                    End If
                End If
            Loop Until Occur = -1
        Next

        Return lstReturn

    End Function

    Private Function GetAllArgs(ByVal Syntax As String, ByVal iStartPos As Integer) As String
        Dim AllArgsEndPos As Integer

        'withing one "(" there can be more than one argument
        'argument separator is defined as ";"
        'so arguments are put n and array between the opening and closing parenthesis
        AllArgsEndPos = Syntax.IndexOf(")", iStartPos + 1)
        If AllArgsEndPos > -1 Then
            Return Syntax.Substring(iStartPos + 1, AllArgsEndPos - iStartPos - 1)
        Else
            Return Nothing
        End If

    End Function

    Private Function GetValue(ByVal Record As Object, ByVal fn As String, ByVal arg() As String, ByVal activityType As Act.Framework.Activities.ActivityType) As Object

        Select Case LCase(fn)
            Case "mid" 'Mid(chaine;index;long)
                'Possible string arguments should not beging with leading or ending spaces
                'Otherwise there will be no match when replacing in the syntax
                'ex. Trim([firstname]) which could result in a value with a leading space
                If arg.GetUpperBound(0) = 2 AndAlso IsNumeric(arg(1)) AndAlso IsNumeric(arg(2)) Then
                    arg(0) = arg(0).Replace(" ", "")
                    ' VB Mid is 1-based: Mid(abcdef;2;3) gives "bcd".
                    Return Mid(arg(0), CInt(arg(1)), CInt(arg(2)))
                End If
            Case "ucase" 'Ucase(chaine)
                If arg.GetUpperBound(0) = 0 Then
                    Return UCase(arg(0))
                End If
            Case "lcase" 'Lcase(chaine)
                If arg.GetUpperBound(0) = 0 Then
                    Return LCase(arg(0))
                End If
            Case "trim" 'Trim(chaine)
                If arg.GetUpperBound(0) = 0 Then
                    Return Trim(arg(0))
                End If
            Case "ltrim" 'LTrim(chaine)
                If arg.GetUpperBound(0) = 0 Then
                    Return LTrim(arg(0))
                End If
            Case "rtrim" 'RTrim(chaine)
                If arg.GetUpperBound(0) = 0 Then
                    Return RTrim(arg(0))
                End If
            Case "space" 'space(int)
                If arg.GetUpperBound(0) = 0 AndAlso IsNumeric(arg(0)) Then
                    Return Space(CInt(arg(0)))
                End If
            Case "left" 'left(string; nbrchar)
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) Then
                    arg(0) = arg(0).Replace(" ", "")
                    Return Left(arg(0), CInt(arg(1)))
                End If
            Case "right" 'right(string; nbrchar)
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) Then
                    arg(0) = arg(0).Replace(" ", "")
                    Return Right(arg(0), CInt(arg(1)))
                End If
            Case "initials"
                If arg.GetUpperBound(0) = 0 Then
                    'arg(0) contains e.g. a first name and a last name
                    Return GetInitials(arg(0))
                End If
            Case "internalrecordid"
                If Not Record Is Nothing Then
                    Return Record.ID.ToString()
                End If
            Case "autonumber"
                'Get activtype ID
                Plugin.AutoNumberTypeIDUsed = activityType.ActivityTypeGuid.ToString()
                'Gets autonumber from inifile
                Return Plugin.iniSettings.GetKeyValue("NextNumber", activityType.ActivityTypeGuid.ToString, "1")
        End Select

        Return Nothing

    End Function

    Private Function GetInitials(ByVal str As String) As String
        Dim arrStr() As String
        Dim intCount As Integer
        Dim Initials As String = Nothing

        ' Splitting on single spaces leaves empty parts for double spaces; those add nothing, e.g.
        ' "john  smith" gives "JS".
        str = str.Replace(ControlChars.Quote, "")
        arrStr = Split(str, " ")
        For intCount = 0 To arrStr.GetUpperBound(0)
            Initials &= UCase(Left(arrStr(intCount), 1))
        Next

        Return Initials
    End Function

#End Region
End Module
