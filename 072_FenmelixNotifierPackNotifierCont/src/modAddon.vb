' Holds the shared state of a notifier add-on and a rule evaluator that decides whether a value
' meets a textual condition. ThisAddon and the Notifiers list are module members, so the whole
' project shares them. ConditionIsMet splits a rule such as ">= 10" or "=Now(-1)" into a
' comparator and an operand, expands date keywords, then tries a date comparison, a numeric
' comparison and finally a plain comparison.
Imports Act.Shared
Imports System.Reflection

Module modAddon

    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Notifier", Fenmelix.AlleVo.FenmelixAddon.ActVersion.V2019R2, Nothing, "")
    Public Notifiers As New List(Of Component.Notifier)()

    ''' <summary>
    ''' Returns False for a Nothing condition, for a comparator that no Select handles (such as
    ''' "!5"), or when any conversion throws.
    ''' </summary>
    Public Function ConditionIsMet(ByVal Condition As String, ByVal Value As Object) As Boolean
        Dim Comparator As String
        Dim strConditionvalue As String

        If Condition Is Nothing Then Return False
        ' These null tests match the whole condition, ignoring case, before a Nothing value is
        ' replaced by an empty string.
        If LCase(Condition) = "not is nothing" Then Return (Not Value Is Nothing)
        If LCase(Condition) = "is nothing" Then Return (Value Is Nothing)
        If Value Is Nothing Then Value = ""

        ' The comparator is the first character, widened to two when the second is =, > or <. So
        ' "<>5" gives "<>" and "5". Quotes are stripped from the operand.
        Comparator = Left(Condition, 1)
        If Mid(Condition, 2, 1) = "=" OrElse Mid(Condition, 2, 1) = ">" OrElse Mid(Condition, 2, 1) = "<" Then
            Comparator = Comparator & Mid(Condition, 2, 1)
            strConditionvalue = Trim(Mid(Condition, 3)).Replace(Chr(34), "")
        Else
            strConditionvalue = Trim(Mid(Condition, 2)).Replace(Chr(34), "")
        End If

        ' "Now(n)" becomes today shifted by n days, so "<Now(-7)" compares against a week ago. A
        ' non-numeric offset means today.
        If InStr(strConditionvalue, "Now", CompareMethod.Text) = 1 Then
            Dim strOffset As String = Replace(strConditionvalue, "Now", "")
            strOffset = Replace(strOffset, "(", "")
            strOffset = Replace(strOffset, ")", "")
            If IsNumeric(strOffset) Then
                strConditionvalue = CStr(DateAdd(DateInterval.Day, CInt(strOffset), Now()))
            Else
                strConditionvalue = CStr(Now())
            End If
        ElseIf InStr(strConditionvalue, "isAnniversary", CompareMethod.Text) = 1 Then
            Dim strOffset As String = Replace(strConditionvalue, "isAnniversary", "", , , CompareMethod.Text)
            strOffset = Replace(strOffset, "(", "")
            strOffset = Replace(strOffset, ")", "")
            If IsDate(Value) Then
                Dim iYear As Integer = Year(CDate(Value))
                If IsNumeric(strOffset) Then
                    strConditionvalue = CStr(DateAdd(DateInterval.Day, CInt(strOffset), DateSerial(iYear, Now.Month, Now.Day)))
                Else
                    strConditionvalue = CStr(DateSerial(iYear, Now.Month, Now.Day))
                End If
            End If
        End If

        Try
            ' Comparing yyyyMMdd strings ignores the time of day, and string order still follows
            ' calendar order.
            If IsDate(strConditionvalue) AndAlso IsDate(Value) Then
                Select Case Comparator
                    Case "="
                        Return Format(CDate(Value), "yyyyMMdd") = Format(CDate(strConditionvalue), "yyyyMMdd")
                    Case ">"
                        Return Format(CDate(Value), "yyyyMMdd") > Format(CDate(strConditionvalue), "yyyyMMdd")
                    Case "<"
                        Return Format(CDate(Value), "yyyyMMdd") < Format(CDate(strConditionvalue), "yyyyMMdd")
                    Case "<>"
                        Return Format(CDate(Value), "yyyyMMdd") <> Format(CDate(strConditionvalue), "yyyyMMdd")
                    Case ">=", "=>"
                        Return Format(CDate(Value), "yyyyMMdd") >= Format(CDate(strConditionvalue), "yyyyMMdd")
                    Case "<=", "=<"
                        Return Format(CDate(Value), "yyyyMMdd") <= Format(CDate(strConditionvalue), "yyyyMMdd")
                End Select
            End If

            ' With a numeric operand, an empty value counts as 0, so "<5" is true for an empty
            ' field.
            If IsNumeric(strConditionvalue) AndAlso IsNumeric(Value) OrElse (IsNumeric(strConditionvalue) AndAlso Value = "") Then
                If CStr(Value) = "" Then Value = 0
                Select Case Comparator
                    Case "="
                        Return CDec(Value) = CDec(strConditionvalue)
                    Case ">"
                        Return CDec(Value) > CDec(strConditionvalue)
                    Case "<"
                        Return CDec(Value) < CDec(strConditionvalue)
                    Case "<>"
                        Return CDec(Value) <> CDec(strConditionvalue)
                    Case ">=", "=>"
                        Return CDec(Value) >= CDec(strConditionvalue)
                    Case "<=", "=<"
                        Return CDec(Value) <= CDec(strConditionvalue)
                End Select
            End If

            ' For the fallback, the late-bound operators compare the value and operand according
            ' to their runtime types.
            Select Case Comparator
                Case "="
                    Return Value = strConditionvalue
                Case ">"
                    Return Value > strConditionvalue
                Case "<"
                    Return Value < strConditionvalue
                Case "<>"
                    Return Value <> strConditionvalue
                Case ">=", "=>"
                    Return Value >= strConditionvalue
                Case "<=", "=<"
                    Return Value <= strConditionvalue
            End Select
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
