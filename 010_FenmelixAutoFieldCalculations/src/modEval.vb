' Evaluates a calculation string by recursive descent and returns the result as text. Eval loads
' the shared cursor (_s, _p), calls Expr and requires the whole input to be used. Each precedence
' level calls the next tighter one, down to Primary, which reads quoted text, parentheses,
' numbers, True/False and function calls. Values pass between levels as Object (String, Double,
' Boolean or Date) and are converted when needed by Num, Bool, ToDate, Compare and AsText.
' CallFunction runs the named functions, and some of these show dialogs or set shared fields. Eval
' calls must not overlap, because every call uses the same module-wide cursor.
Imports System.Globalization

''' <summary>
''' The formula evaluator of a run: the formula comes with its fields already replaced by quoted
''' values ("..."), ';' separating function arguments (escaped by TreatParenthesis with one '\' a
''' nesting level past the first). Operators in VB's order: ^, unary -, * /, Mod, + -, &amp;,
''' comparisons, NOT, AND, OR, XOR, EQV, IMP. Text that reads as a number is a number for the
''' arithmetic and comparison operators; '+' joins two texts that aren't both numbers. Errors
''' abort the run (bAborted, the cause in sMsgBox); functions with no result (messages, clipboard)
''' set bFunctionWithoutResult.
''' </summary>
Module modEval
    ''' <summary>
    ''' Nothing in this module clears these flags, so once set they stay True.
    ''' </summary>
    Public bAborted As Boolean
    Public bFunctionWithoutResult As Boolean
    Public sMsgBox As String

    ''' <summary>
    ''' _s is the formula and _p is the index of the next unread character; every parse step
    ''' advances _p.
    ''' </summary>
    Private _s As String
    Private _p As Integer

    Public Function Eval(ByVal Calculation As String, ByVal ReportErrors As Boolean) As String
        _s = Calculation : _p = 0
        Try
            Dim v As Object = Expr()
            Skip()
            ' Expr stops at the first token it can't use, so leftover text such as a stray ')'
            ' becomes an error here instead of being ignored.
            If _p < _s.Length Then Throw New Exception("Unexpected '" & _s.Substring(_p) & "'")
            Return AsText(v)
        Catch ex As Exception
            ' Both assignments belong to the single-line If. Without ReportErrors the flags stay
            ' untouched, and only the empty result shows the failure. Errors from conversions,
            ' from functions and from a cancelled prompt all end up here.
            If ReportErrors Then bAborted = True : sMsgBox = ex.Message
            Return String.Empty
        End Try
    End Function

#Region "Parser"
    Private Sub Skip()
        ' Backslashes are skipped like spaces, so a separator escaped as \; reads the same as ;
        ' between tokens. Inside quoted text Primary reads characters directly, so backslashes
        ' there are kept.
        While _p < _s.Length AndAlso (Char.IsWhiteSpace(_s(_p)) OrElse (_s(_p) = "\"c))
            _p += 1
        End While
    End Sub

    Private Function Peek(ByVal word As String) As Boolean
        Skip()
        ' Matches the word at the cursor ignoring case; near the end, a shorter remainder compares
        ' unequal. Symbols get no stand-alone test, which is why Comparison must try '<=' before
        ' '<'.
        If String.Compare(_s, _p, word, 0, word.Length, True) <> 0 Then Return False
        ' A word operator stands alone (ANDY is no AND).
        If Char.IsLetter(word(0)) AndAlso _p + word.Length < _s.Length AndAlso Char.IsLetterOrDigit(_s(_p + word.Length)) Then Return False
        Return True
    End Function

    Private Function Accept(ByVal word As String) As Boolean
        If Not Peek(word) Then Return False
        _p += word.Length
        Return True
    End Function

    ''' <summary>
    ''' This is the loosest level. IMP and EQV share it and group from the left, so a IMP b EQV c is
    ''' (a IMP b) EQV c.
    ''' </summary>
    Private Function Expr() As Object
        Dim a = LogicalXor()
        While True
            If Accept("IMP") Then
                a = Not Bool(a) OrElse Bool(LogicalXor())
            ElseIf Accept("EQV") Then
                a = Bool(a) = Bool(LogicalXor())
            Else
                Return a
            End If
        End While
        Return a
    End Function

    Private Function LogicalXor() As Object
        Dim a = LogicalOr()
        ' XOR binds tighter than IMP/EQV and looser than OR: True OR False XOR True is (True OR
        ' False) XOR True = False.
        While Accept("XOR")
            a = Bool(a) Xor Bool(LogicalOr())
        End While
        Return a
    End Function

    Private Function LogicalOr() As Object
        Dim a = LogicalAnd()
        While Accept("OR")
            ' The right side is parsed into b before combining, and VB's Or does not
            ' short-circuit, so the operand's text is always consumed.
            Dim b = LogicalAnd()
            a = Bool(a) Or Bool(b)
        End While
        Return a
    End Function

    Private Function LogicalAnd() As Object
        Dim a = LogicalNot()
        While Accept("AND")
            ' As in LogicalOr, b is parsed before And combines the two, so the text is consumed
            ' whatever a is.
            Dim b = LogicalNot()
            a = Bool(a) And Bool(b)
        End While
        Return a
    End Function

    Private Function LogicalNot() As Object
        ' NOT sits below the comparisons, so NOT 1 = 2 is NOT (1 = 2) = True; the recursion also
        ' accepts NOT NOT x.
        If Accept("NOT") Then Return Not Bool(LogicalNot())
        Return Comparison()
    End Function

    Private Function Comparison() As Object
        Dim a = Concat()
        ' Two-character operators are tried first; trying '<' first would read '<=' as '<' and
        ' then fail on '='. At most one comparison is taken here, and its result is a Boolean.
        For Each op In {"<>", "<=", ">=", "=", "<", ">"}
            If Accept(op) Then
                ' Compare returns only a sign. With the quoted field values "10" and "9", both
                ' read as numbers, so "10" > "9" is True, unlike in a text comparison.
                Dim c = Compare(a, Concat())
                Select Case op
                    Case "<>" : Return c <> 0
                    Case "<=" : Return c <= 0
                    Case ">=" : Return c >= 0
                    Case "=" : Return c = 0
                    Case "<" : Return c < 0
                    Case Else : Return c > 0
                End Select
            End If
        Next
        Return a
    End Function

    Private Function Concat() As Object
        Dim a = Additive()
        While Accept("&")
            ' & always yields text and binds looser than +, so 1 + 2 & 3 gives "3" & "3" = "33".
            a = AsText(a) & AsText(Additive())
        End While
        Return a
    End Function

    Private Function Additive() As Object
        Dim a = Modulo()
        While True
            If Accept("+") Then
                Dim b = Modulo()
                ' Fields arrive as quoted text. "2" + "3" gives 5 because both read as numbers,
                ' while "a" + "1" gives "a1", and "" + "5" gives "5" because blank text isn't a
                ' number to IsNum.
                If IsNum(a) AndAlso IsNum(b) Then a = Num(a) + Num(b) Else a = AsText(a) & AsText(b)
            ElseIf Accept("-") Then
                ' '-' is always arithmetic. Num turns blank text into 0, so "" - 5 is -5, and
                ' non-numeric text throws.
                a = Num(a) - Num(Modulo())
            Else
                Return a
            End If
        End While
        Return a
    End Function

    Private Function Modulo() As Object
        Dim a = Multiplicative()
        ' MOD binds looser than * and /, so 10 MOD 3 * 2 is 10 Mod 6 = 4.
        While Accept("MOD")
            a = Num(a) Mod Num(Multiplicative())
        End While
        Return a
    End Function

    Private Function Multiplicative() As Object
        Dim a = Unary()
        While True
            If Accept("*") Then
                a = Num(a) * Num(Unary())
            ElseIf Accept("/") Then
                Dim d = Num(Unary())
                ' Checked explicitly because dividing a Double by zero would otherwise yield
                ' Infinity or NaN instead of stopping the run.
                If d = 0 Then Throw New DivideByZeroException("Division by zero")
                a = Num(a) / d
            Else
                Return a
            End If
        End While
        Return a
    End Function

    Private Function Unary() As Object
        ' Unary minus sits above Power in the chain, so -2 ^ 2 is -(2 ^ 2) = -4.
        If Accept("-") Then Return -Num(Unary())
        If Accept("+") Then Return Num(Unary())
        Return Power()
    End Function

    Private Function Power() As Object
        Dim a = Primary()
        ' The exponent is read through Unary, so 2 ^ -1 = 0.5. Exponents chain from the right: 2 ^
        ' 3 ^ 2 works out 3 ^ 2 = 9 first and gives 512.
        If Accept("^") Then Return Num(a) ^ Num(Unary())
        Return a
    End Function

    Private Function Primary() As Object
        Skip()
        If _p >= _s.Length Then Throw New Exception("Incomplete calculation")
        Dim c As Char = _s(_p)
        ' Quoted text ends at the next quote, with no escape for an inner quote. The content is
        ' returned unchanged, so "12" stays a String until an operator converts it.
        If c = """"c Then
            Dim e = _s.IndexOf(""""c, _p + 1)
            If e < 0 Then Throw New Exception("Missing closing quote")
            Dim t = _s.Substring(_p + 1, e - _p - 1)
            _p = e + 1
            Return t
        End If
        If Accept("(") Then
            Dim v = Expr()
            If Not Accept(")") Then Throw New Exception("Missing closing parenthesis")
            Return v
        End If
        ' Only digits and dots are read, parsed with the invariant culture, so '.' is always the
        ' decimal point. A sign comes from Unary, and text like 1.2.3 makes Double.Parse throw.
        If Char.IsDigit(c) OrElse c = "."c Then
            Dim st = _p
            While _p < _s.Length AndAlso (Char.IsDigit(_s(_p)) OrElse _s(_p) = "."c)
                _p += 1
            End While
            Return Double.Parse(_s.Substring(st, _p - st), CultureInfo.InvariantCulture)
        End If
        If Char.IsLetter(c) Then
            Dim st = _p
            While _p < _s.Length AndAlso Char.IsLetterOrDigit(_s(_p))
                _p += 1
            End While
            Dim name = _s.Substring(st, _p - st)
            ' A name without '(' is valid only as True or False, in any case.
            If Not Accept("(") Then
                If name.ToLower = "true" Then Return True
                If name.ToLower = "false" Then Return False
                Throw New Exception("Unknown name '" & name & "'")
            End If
            Dim args As New List(Of Object)
            ' A ')' right after '(' gives an empty argument list, as in Now(); otherwise the
            ' arguments are full expressions separated by ';'.
            If Not Accept(")") Then
                Do
                    args.Add(Expr())
                Loop While Accept(";")
                If Not Accept(")") Then Throw New Exception("Missing closing parenthesis after " & name)
            End If
            Return CallFunction(name, args)
        End If
        Throw New Exception("Unexpected '" & c & "'")
    End Function
#End Region

#Region "Types"
    Private Function IsNum(ByVal v As Object) As Boolean
        ' Booleans and Dates don't count as numbers here, although Num can still convert them.
        If TypeOf v Is Double OrElse TypeOf v Is Integer Then Return True
        ' Text is checked with VB's IsNumeric, which follows the current culture's number format.
        If TypeOf v Is String Then Return IsNumeric(v)
        Return False
    End Function

    Private Function Num(ByVal v As Object) As Double
        ' True becomes -1 and False becomes 0, so 5 - True gives 6.
        If TypeOf v Is Boolean Then Return If(CBool(v), -1, 0)
        ' A Date becomes its OLE Automation value, a Double.
        If TypeOf v Is Date Then Return CDate(v).ToOADate
        ' Blank text counts as 0 in arithmetic, even though IsNum rejects it.
        If TypeOf v Is String AndAlso CStr(v).Trim = "" Then Return 0
        If Not IsNum(v) Then Throw New InvalidCastException("'" & AsText(v) & "' is not a number")
        Return CDbl(v)
    End Function

    Private Function Bool(ByVal v As Object) As Boolean
        If TypeOf v Is Boolean Then Return CBool(v)
        ' A number or numeric text is True when nonzero. Otherwise true/yes and false/no are
        ' accepted in any case, blank text is False, and anything else throws.
        If IsNum(v) Then Return Num(v) <> 0
        Dim t = AsText(v).ToLower
        If t = "true" OrElse t = "yes" Then Return True
        If t = "false" OrElse t = "no" OrElse t = "" Then Return False
        Throw New InvalidCastException("'" & AsText(v) & "' is not a logical value")
    End Function

    Private Function ToDate(ByVal v As Object) As Date
        If TypeOf v Is Date Then Return CDate(v)
        ' IsDate and CDate parse text using the current culture's date settings.
        If Not IsDate(v) Then Throw New InvalidCastException("'" & AsText(v) & "' is not a date")
        Return CDate(v)
    End Function

    ''' <summary>Numbers compare as numbers, dates as dates, anything else as text (case ignored).</summary>
    Private Function Compare(ByVal a As Object, ByVal b As Object) As Integer
        If IsNum(a) AndAlso IsNum(b) Then Return Num(a).CompareTo(Num(b))
        ' Booleans are kept out of the date test; two dates compare by time order, not by their
        ' text.
        If Not (TypeOf a Is Boolean OrElse TypeOf b Is Boolean) AndAlso IsDate(a) AndAlso IsDate(b) Then Return ToDate(a).CompareTo(ToDate(b))
        ' Anything else falls back to a case-insensitive text comparison, so "abc" = "ABC" is
        ' True.
        Return String.Compare(AsText(a), AsText(b), True)
    End Function

    Friend Function AsText(ByVal v As Object) As String
        If v Is Nothing Then Return ""
        ' Doubles are written in the current culture, while Primary reads number literals only
        ' with '.'.
        If TypeOf v Is Double Then Return CDbl(v).ToString(CultureInfo.CurrentCulture)
        If TypeOf v Is Date Then
            Dim d = CDate(v)
            ' A date at exactly midnight shows only its short date; any other time shows both date
            ' and time.
            Return If(d.TimeOfDay = TimeSpan.Zero, d.ToShortDateString, d.ToString)
        End If
        Return CStr(v)
    End Function

    Private Function Nums(ByVal args As List(Of Object), Optional ByVal from As Integer = 0) As List(Of Double)
        ' Arguments that aren't numbers, blank text included, are dropped. from skips the leading
        ' arguments, such as the position in Large and Small. For example, Min("3";"";"x";"1")
        ' keeps 3 and 1 and gives 1.
        Return (From a In args.Skip(from) Where IsNum(a) Select Num(a)).ToList
    End Function
#End Region

#Region "Functions"
    Private Sub Need(ByVal name As String, ByVal args As List(Of Object), ByVal count As Integer)
        ' Only a minimum count is checked; functions ignore any extra arguments they don't read.
        If args.Count < count Then Throw New ArgumentException(name & " needs " & count & " argument(s)")
    End Sub

    Private Function CallFunction(ByVal name As String, ByVal a As List(Of Object)) As Object
        ' Names match in any case, and every branch either returns a value or throws.
        Select Case name.ToLower
            Case "now" : Return Now
            ' Time returns text, while Now returns a Date.
            Case "time" : Return TimeOfDay.ToLongTimeString
            Case "day" : Need(name, a, 1) : Return CDbl(ToDate(a(0)).Day)
            Case "weekday" : Need(name, a, 1) : Return CDbl(Weekday(ToDate(a(0))))
            Case "weekdayname" : Need(name, a, 1) : Return WeekdayName(Weekday(ToDate(a(0))))
            Case "month" : Need(name, a, 1) : Return CDbl(ToDate(a(0)).Month)
            Case "monthname" : Need(name, a, 1) : Return MonthName(ToDate(a(0)).Month)
            Case "year" : Need(name, a, 1) : Return CDbl(ToDate(a(0)).Year)
            Case "hour" : Need(name, a, 1) : Return CDbl(ToDate(a(0)).Hour)
            Case "minute" : Need(name, a, 1) : Return CDbl(ToDate(a(0)).Minute)
            Case "second" : Need(name, a, 1) : Return CDbl(ToDate(a(0)).Second)
            Case "ucase" : Need(name, a, 1) : Return AsText(a(0)).ToUpper
            Case "lcase" : Need(name, a, 1) : Return AsText(a(0)).ToLower
            Case "trim" : Need(name, a, 1) : Return AsText(a(0)).Trim
            Case "ltrim" : Need(name, a, 1) : Return AsText(a(0)).TrimStart
            Case "rtrim" : Need(name, a, 1) : Return AsText(a(0)).TrimEnd
            Case "len" : Need(name, a, 1) : Return CDbl(AsText(a(0)).Length)
            Case "space" : Need(name, a, 1) : Return Space(CInt(Num(a(0))))
            Case "val" : Need(name, a, 1) : Return Val(AsText(a(0)))
            Case "abs" : Need(name, a, 1) : Return Math.Abs(Num(a(0)))
            Case "sign" : Need(name, a, 1) : Return CDbl(Math.Sign(Num(a(0))))
            Case "sqrt" : Need(name, a, 1) : Return Math.Sqrt(Num(a(0)))
            Case "int" : Need(name, a, 1) : Return Math.Floor(Num(a(0)))
            Case "cos" : Need(name, a, 1) : Return Math.Cos(Num(a(0)))
            Case "sin" : Need(name, a, 1) : Return Math.Sin(Num(a(0)))
            Case "tan" : Need(name, a, 1) : Return Math.Tan(Num(a(0)))
            Case "exp" : Need(name, a, 1) : Return Math.Exp(Num(a(0)))
            Case "atan" : Need(name, a, 1) : Return Math.Atan(Num(a(0)))
            Case "log" : Need(name, a, 1) : Return Math.Log(Num(a(0)))
            Case "if" : Need(name, a, 3) : Return If(Bool(a(0)), a(1), a(2))
            ' With no numeric argument, Min and Max give 0 instead of failing on an empty list.
            Case "min" : Return Nums(a).DefaultIfEmpty(0).Min
            Case "max" : Return Nums(a).DefaultIfEmpty(0).Max
            ' MinC and MaxC sort the non-blank texts ignoring case; with none they return Nothing,
            ' which AsText turns into an empty string.
            Case "minc" : Return a.Select(Function(x) AsText(x)).Where(Function(x) x <> "").OrderBy(Function(x) x, StringComparer.CurrentCultureIgnoreCase).FirstOrDefault
            Case "maxc" : Return a.Select(Function(x) AsText(x)).Where(Function(x) x <> "").OrderBy(Function(x) x, StringComparer.CurrentCultureIgnoreCase).LastOrDefault
            Case "count" : Return CDbl(Nums(a).Count)
            Case "countc" : Return CDbl(a.Where(Function(x) AsText(x) <> "").Count)
            Case "countblank" : Return CDbl(a.Where(Function(x) AsText(x) = "").Count)
            ' The first argument is the value sought, and each later argument is matched against
            ' it through Compare, so numeric text matches numbers.
            Case "countif" : Need(name, a, 1) : Return CDbl(a.Skip(1).Where(Function(x) Compare(x, a(0)) = 0).Count)
            Case "avg"
                Dim n = Nums(a)
                ' With no numeric argument the result is 0, so Average is never called on an empty
                ' list.
                If n.Count = 0 Then Return 0.0
                Return n.Average
            Case "large", "small"
                Need(name, a, 2)
                Dim n = Nums(a, 1)
                n.Sort()
                If name.ToLower = "large" Then n.Reverse()
                ' The position k is 1-based. Large(2; 5; 9; 1) sorts 1, 5, 9, reverses that to 9,
                ' 5, 1 and returns 5.
                Dim k = CInt(Num(a(0)))
                If k < 1 OrElse k > n.Count Then Throw New ArgumentException(name & ": no value at position " & k)
                Return n(k - 1)
            Case "left" : Need(name, a, 2) : Return Left(AsText(a(0)), CInt(Num(a(1))))
            Case "right" : Need(name, a, 2) : Return Right(AsText(a(0)), CInt(Num(a(1))))
            Case "mid"
                Need(name, a, 2)
                ' Positions are 1-based, and without a length Mid returns the rest of the text.
                If a.Count > 2 Then Return Mid(AsText(a(0)), CInt(Num(a(1))), CInt(Num(a(2))))
                Return Mid(AsText(a(0)), CInt(Num(a(1))))
            Case "datediff"
                Need(name, a, 3)
                ' The interval text, such as "d" or "m", goes to VB's DateDiff, which counts from
                ' the second argument to the third.
                Return CDbl(DateDiff(AsText(a(0)), ToDate(a(1)), ToDate(a(2))))
            Case "dateadd" : Need(name, a, 3) : Return DateAdd(AsText(a(0)), Num(a(1)), ToDate(a(2)))
            Case "datepart" : Need(name, a, 2) : Return CDbl(DatePart(AsText(a(0)), ToDate(a(1))))
            Case "dateserial" : Need(name, a, 3) : Return DateSerial(CInt(Num(a(0))), CInt(Num(a(1))), CInt(Num(a(2))))
            Case "daysinmonth" : Need(name, a, 2) : Return CDbl(Date.DaysInMonth(CInt(Num(a(0))), CInt(Num(a(1)))))
            Case "shortdate" : Need(name, a, 1) : Return ToDate(a(0)).ToShortDateString
            Case "format"
                Need(name, a, 2)
                If IsNum(a(0)) Then Return Format(Num(a(0)), AsText(a(1)))
                If IsDate(a(0)) Then Return Format(ToDate(a(0)), AsText(a(1)))
                Return Format(a(0), AsText(a(1)))
            ' In the financial functions, the optional fourth value defaults to 0, and a nonzero
            ' last flag means payments fall at the beginning of each period.
            Case "fv" : Need(name, a, 3) : Return Financial.FV(Num(a(0)), Num(a(1)), Num(a(2)), If(a.Count > 3, Num(a(3)), 0), If(a.Count > 4 AndAlso Num(a(4)) <> 0, DueDate.BegOfPeriod, DueDate.EndOfPeriod))
            Case "ipmt" : Need(name, a, 4) : Return Financial.IPmt(Num(a(0)), Num(a(1)), Num(a(2)), Num(a(3)), If(a.Count > 4, Num(a(4)), 0), If(a.Count > 5 AndAlso Num(a(5)) <> 0, DueDate.BegOfPeriod, DueDate.EndOfPeriod))
            Case "nper" : Need(name, a, 3) : Return Financial.NPer(Num(a(0)), Num(a(1)), Num(a(2)), If(a.Count > 3, Num(a(3)), 0), If(a.Count > 4 AndAlso Num(a(4)) <> 0, DueDate.BegOfPeriod, DueDate.EndOfPeriod))
            Case "pmt" : Need(name, a, 3) : Return Financial.Pmt(Num(a(0)), Num(a(1)), Num(a(2)), If(a.Count > 3, Num(a(3)), 0), If(a.Count > 4 AndAlso Num(a(4)) <> 0, DueDate.BegOfPeriod, DueDate.EndOfPeriod))
            Case "pv" : Need(name, a, 3) : Return Financial.PV(Num(a(0)), Num(a(1)), Num(a(2)), If(a.Count > 3, Num(a(3)), 0), If(a.Count > 4 AndAlso Num(a(4)) <> 0, DueDate.BegOfPeriod, DueDate.EndOfPeriod))
            ' Rate also takes a starting guess, which is 0.1 when omitted.
            Case "rate" : Need(name, a, 3) : Return Financial.Rate(Num(a(0)), Num(a(1)), Num(a(2)), If(a.Count > 3, Num(a(3)), 0), If(a.Count > 4 AndAlso Num(a(4)) <> 0, DueDate.BegOfPeriod, DueDate.EndOfPeriod), If(a.Count > 5, Num(a(5)), 0.1))
            Case "string" : Need(name, a, 1) : Return AsText(a(0))
            Case "round"
                Need(name, a, 1)
                ' AwayFromZero rounds 2.5 to 3 and -2.5 to -3, where Math.Round's default gives 2
                ' and -2; the number of decimals defaults to 0.
                Return Math.Round(Num(a(0)), If(a.Count > 1, CInt(Num(a(1))), 0), MidpointRounding.AwayFromZero)
            Case "age"
                Need(name, a, 1)
                ' A missing or blank second argument measures the age at today's date.
                Dim born = ToDate(a(0)), ref = If(a.Count > 1 AndAlso AsText(a(1)) <> "", ToDate(a(1)), Today)
                Dim years = ref.Year - born.Year
                ' One year is dropped when the reference falls before the birthday. Born on day 15
                ' of month 6 and measured on day 14 of month 6 twenty-four years later gives 23.
                If ref.Month < born.Month OrElse (ref.Month = born.Month AndAlso ref.Day < born.Day) Then years -= 1
                Return CDbl(years)
            Case "mod" : Need(name, a, 2) : Return Num(a(0)) Mod Num(a(1))
            Case "pow" : Need(name, a, 2) : Return Num(a(0)) ^ Num(a(1))
            ' Replace ignores case and replaces every occurrence, starting from the first
            ' character.
            Case "replace" : Need(name, a, 3) : Return Replace(AsText(a(0)), AsText(a(1)), AsText(a(2)), 1, -1, CompareMethod.Text)
            Case "replaceword"
                Need(name, a, 3)
                ' The search text is escaped and bounded by \b, so only whole words match. Any '$'
                ' in the replacement is doubled so it is inserted literally rather than read as a
                ' group reference.
                Return Text.RegularExpressions.Regex.Replace(AsText(a(0)), "\b" & Text.RegularExpressions.Regex.Escape(AsText(a(1))) & "\b", AsText(a(2)).Replace("$", "$$"), Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' In(x; a; b...) is True when x equals any later argument under Compare's rules.
            Case "in" : Need(name, a, 1) : Return a.Skip(1).Any(Function(x) Compare(a(0), x) = 0)
            ' Both bounds are inclusive.
            Case "between" : Need(name, a, 3) : Return Compare(a(0), a(1)) >= 0 AndAlso Compare(a(0), a(2)) <= 0
            Case "case"
                ' Case(value; v1:r1; v2:r2; else:r3) - each choice is "value:result" text.
                Need(name, a, 1)
                For Each choice In a.Skip(1)
                    Dim t = AsText(choice), colon = t.IndexOf(":"c)
                    If colon < 0 Then Continue For
                    Dim key = t.Substring(0, colon).Trim
                    ' Choices are tried in order and the first match wins, so an early else hides
                    ' every choice after it. Keys go through Compare, so Case("2"; "2.0:two")
                    ' matches as numbers. A choice without ':' is skipped, and with no match the
                    ' result is empty text.
                    If key.ToLower = "else" OrElse Compare(a(0), key) = 0 Then Return t.Substring(colon + 1)
                Next
                Return ""
            Case "fcase" : Need(name, a, 1) : Return StrConv(AsText(a(0)), VbStrConv.ProperCase)
            Case "fcasel"
                Need(name, a, 1)
                Dim t = AsText(a(0))
                ' Only the first character is raised to upper case; unlike FCase, the rest is left
                ' as it is.
                Return If(t = "", t, Char.ToUpper(t(0)) & t.Substring(1))
            Case "initials"
                Need(name, a, 1)
                ' Words are split at spaces and hyphens, so "top-level view page" gives "TLVP".
                Return String.Concat(AsText(a(0)).Split({" "c, "-"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(w) Char.ToUpper(w(0))))
            Case "contains"
                Need(name, a, 3)
                ' The arguments are the start position, the text, the search text and an optional
                ' mode, where 1 means case-sensitive. The result is InStr's 1-based position, or 0
                ' when the search text is absent.
                Return CDbl(InStr(CInt(Num(a(0))), AsText(a(1)), AsText(a(2)), If(a.Count > 3 AndAlso Num(a(3)) = 1, CompareMethod.Binary, CompareMethod.Text)))
            Case "chr" : Need(name, a, 1) : Return ChrW(CInt(Num(a(0)))).ToString
            Case "isnumeric" : Need(name, a, 1) : Return IsNum(a(0))
            Case "frac2num"
                ' "1 3/4" reads 1.75.
                Need(name, a, 1)
                Dim total As Double = 0
                For Each part In AsText(a(0)).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim f = part.Split("/"c)
                    ' A part with exactly one '/' is read as a fraction; any other part is read
                    ' whole by Num.
                    total += If(f.Length = 2, Num(f(0)) / Num(f(1)), Num(part))
                Next
                Return total
            Case "internalrecordid" : Return CurrentlyTreatedRecord.ID.ToString
            Case "currentuserlogonname" : Return ACTAPPL.ActFramework.CurrentUser.UserLogOn
            Case "currentusercontactname" : Return ACTAPPL.ActFramework.CurrentUser.DisplayName
            Case "autonumber"
                ' The file's first line holds the next number; the run moves it on once written.
                Need(name, a, 1)
                sFileToIncrement = AsText(a(0))
                ' The step defaults to 1, and the current first line is returned unchanged as the
                ' value.
                incrementBy = If(a.Count > 1, CInt(Num(a(1))), 1)
                ' A missing or empty file throws, which aborts the run.
                Return IO.File.ReadAllLines(sFileToIncrement)(0)
            Case "messagebox"
                Need(name, a, 1)
                Using f As New frmMessage(AsText(a(0)), False)
                    f.ShowDialog()
                End Using
                ' Marks the call as having no result; the empty string only stands in for it.
                bFunctionWithoutResult = True
                Return ""
            Case "copytoclipboard"
                Need(name, a, 1)
                Clipboard.SetText(AsText(a(0)))
                bFunctionWithoutResult = True
                Return ""
            Case "confirmationbox"
                Need(name, a, 1)
                ' Returns a Boolean, so the answer can feed If or a logical operator directly.
                Return MessageboxShow(AsText(a(0)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
            Case "promptbox"
                Need(name, a, 1)
                ' The second argument defaults to True and the third to ThisAddon.Name.
                Using f As New frmPrompt(AsText(a(0)), If(a.Count > 1, Bool(a(1)), True), If(a.Count > 2, AsText(a(2)), ThisAddon.Name))
                    ' Cancel throws, and Eval catches it, so the run aborts with this message when
                    ' errors are reported.
                    If f.ShowDialog() = DialogResult.Cancel Then Throw New OperationCanceledException("Cancelled by the user")
                    Return f.txtReturnedValue.Text
                End Using
            Case "run"
                Need(name, a, 1)
                Process.Start(AsText(a(0)), If(a.Count > 1, AsText(a(1)), ""))
                bFunctionWithoutResult = True
                Return ""
            Case Else
                ' An unknown name aborts the run like any other error.
                Throw New Exception("Unknown function '" & name & "'")
        End Select
    End Function
#End Region
End Module
