' Turns a naming convention into a file name in three passes, in a fixed order. GetNewName first
' replaces bracketed dotted field names with values from the current contact or an opportunity.
' FinishGettingName then replaces bracketed system variables such as date parts, AutoNumber and
' the template name. Last, it evaluates inline text functions such as Left( or Initials( on the
' already substituted text. The order matters because the functions work on whatever literal text
' the earlier passes left behind.
Imports Microsoft
Imports System.Collections
Imports stdole
Imports Act.Framework

Module modNamingConventionTreatment

    ''' <summary>
    ''' Template is a path; its file name without extension becomes the TemplateName variable. Only
    ''' bracketed names that contain a dot are resolved here; the rest are left for
    ''' FinishGettingName.
    ''' </summary>
    Public Function GetNewName(ByVal Template As String, _
                            ByVal Convention As String, _
                            ByVal AutoNumber As String) As String
        Dim ExcelFields As New ArrayList()
        Dim ContactFieldValue As String

        ' Get template name
        Dim TemplateName As System.IO.FileInfo
        TemplateName = New System.IO.FileInfo(Template)
        Dim ResultsArray() As String
        Dim i As Integer
        ' Replace drops the extension text, so C:\t\Quote.xlsx gives Quote.
        Dim TemplateFileName = TemplateName.Name.Replace(TemplateName.Extension, "")

        Dim currentContact As Act.Framework.Contacts.Contact
        currentContact = Plugin.ACTAPP.ApplicationState.CurrentContact

        ' The names come back without brackets, which the Replace calls below add back.
        ExcelFields = RegularExpressions.GetACTFieldsInBetweenBrackets(Convention)

        For i = 0 To ExcelFields.Count - 1
            If ExcelFields(i).IndexOf(".") > -1 Then
                ResultsArray = ExcelFields(i).split(".")


                ' The text before the first dot picks the source. TBL_CONTACT reads from the
                ' current contact. Every other prefix, including PROCESS, MANAGER, CREATOR and
                ' STAGE, is looked up as an opportunity field.
                Select Case ResultsArray(0)
                    Case "TBL_CONTACT"

                        Try
                            Dim contactFieldDescriptor As Act.Framework.Contacts.ContactFieldDescriptor
                            ' The full dotted name is passed as is. When no descriptor matches, or
                            ' any call throws, the placeholder stays in Convention unchanged.
                            contactFieldDescriptor = Plugin.ACTAPP.ActFramework.Contacts.GetContactFieldDescriptor(ExcelFields(i))
                            If contactFieldDescriptor Is Nothing = False Then

                                ContactFieldValue = contactFieldDescriptor.GetValue(currentContact)
                                Convention = Convention.Replace("[" & ExcelFields(i) & "]", ContactFieldValue)
                            End If
                        Catch ex As Exception
                        End Try
                    Case Else
                        Try
                            Dim OppFieldValue As String
                            ' A failure here is swallowed too, which leaves the bracketed
                            ' placeholder in the name.
                            OppFieldValue = GetOppFieldValue(ExcelFields(i), FirstOpportunity)

                            Convention = Convention.Replace("[" & ExcelFields(i) & "]", OppFieldValue)

                        Catch ex As Exception
                        End Try


                End Select

            End If
        Next

        GetNewName = FinishGettingName(Convention, TemplateFileName, AutoNumber)

    End Function


    ''' <summary>
    ''' This runs after field substitution, so the functions see real values. System variables are
    ''' replaced first, then each function call is evaluated and its result spliced in.
    ''' </summary>
    Private Function FinishGettingName(ByVal Convention As String, _
                                        ByVal TemplateName As String, _
                                        ByVal AutoNumber As String) As String
        Dim i As Integer
        Dim SystemVariables As New ArrayList()
        Dim sFn As String
        Dim col As New Collections.SortedList
        SystemVariables = RegularExpressions.GetSystemVariablesInBetweenBrackets(Convention)
        If SystemVariables.Count > 0 Then
            For i = 0 To SystemVariables.Count - 1
                Dim SystemVar As String = _
                    GetSystemVariables(SystemVariables(i), TemplateName, AutoNumber)
                ' A name GetSystemVariables does not know returns Nothing, which String.Replace
                ' treats as empty, so that placeholder is deleted.
                Convention = _
                    Convention.Replace("[" & SystemVariables(i) & "]", SystemVar)

            Next
        End If

        col = GetFunctions(Convention)
        Dim iPos As Integer
        Dim Params As String
        Dim ReplaceWith As String

        If col Is Nothing = False Then
            If col.Count > 0 Then

                ' Calls are handled from the highest position down, so splicing in a result of
                ' different length never shifts calls not yet processed. Example: in
                ' Ucase(abc)-Left(hello;2), Left at position 11 goes first. Its args are hello;2,
                ' and the 13 characters from 11 are replaced by he. Then Ucase at 0 gives ABC-he.
                For i = col.Count - 1 To 0 Step -1
                    iPos = CInt(col.GetKey(i))
                    sFn = CStr(col.GetByIndex(i))
                    ' Params is the text between the '(' after the name and the first ')' after
                    ' it, so an argument cannot contain ')'. With no ')' the call is left as is.
                    Params = GetAllArgs(Convention, iPos + sFn.Length)
                    If Params Is Nothing Then Continue For
                    ' Arguments are separated by ';', not ','.
                    Dim arr() As String = Params.Split(";")
                    ReplaceWith = CStr(GetValue(sFn, arr))
                    ' This removes the name, both parentheses (hence + 2) and the arguments, then
                    ' inserts the result at the same position.
                    Convention = Convention.Remove(iPos, sFn.Length + Params.Length + 2).Insert(iPos, ReplaceWith)
                Next
            End If
        End If
        FinishGettingName = Convention

    End Function
    ''' <summary>
    ''' Values come from the current clock, and two-digit parts are zero-padded, so day 7 gives 07.
    ''' Matching is on the exact name; any other name returns Nothing.
    ''' </summary>
    Private Function GetSystemVariables(ByVal Variable As String, _
                                         ByVal TemplateName As String, _
                                         ByVal AutoNumber As String) As String

        Dim returnString As String

        Select Case Variable
            Case "Time"
                returnString = Format(Now, "Short time")
            Case "Day"
                returnString = Format(DateAndTime.Day(Now), "00")
            Case "Month"
                returnString = Format(Month(Now), "00")
            Case "Monthname"
                returnString = MonthName(Month(Now))
            Case "Year"
                returnString = CStr(Year(Now))
            Case "Hour"
                returnString = Format(Hour(Now), "00")
            Case "Minute"
                returnString = Format(Minute(Now), "00")
            Case "Second"
                returnString = Format(Second(Now), "00")
            Case "AutoNumber"
                returnString = AutoNumber
            Case "TemplateName"
                returnString = TemplateName
        End Select

        GetSystemVariables = returnString

    End Function

    ''' <summary>
    ''' Finds each case-insensitive occurrence of a known function name directly followed by '('. It
    ''' returns a SortedList from start position to canonical name, so callers get the calls in text
    ''' order. A name counts wherever it occurs, even inside a longer word.
    ''' </summary>
    Private Function GetFunctions(ByVal Syntax As String) As Collections.SortedList

        Dim fns(9) As String
        Dim i As Integer
        Dim iPos As Integer
        GetFunctions = New Collections.SortedList
        fns(0) = "Mid"
        fns(1) = "Ucase"
        fns(2) = "Lcase"
        fns(3) = "Trim"
        fns(4) = "Ltrim"
        fns(5) = "Rtrim"
        fns(6) = "Space"
        fns(7) = "Left"
        fns(8) = "Right"
        fns(9) = "Initials"

        For i = 0 To fns.GetUpperBound(0)
            iPos = 0
            Do
                ' The search resumes after each match, and the loop ends once IndexOf returns -1.
                iPos = LCase(Syntax).IndexOf(LCase(fns(i)), iPos)
                If iPos <> -1 Then
                    iPos += fns(i).Length
                    ' For Trim, the character before the name (iPos - 5) is checked, and the match
                    ' is dropped when that character is l or r. This keeps Ltrim( and Rtrim( from
                    ' also being recorded as Trim one position later.
                    If iPos < Syntax.Length AndAlso Syntax.Substring(iPos, 1) = "(" AndAlso Not (fns(i) = "Trim" AndAlso iPos > 4 AndAlso "lr".Contains(LCase(Syntax.Substring(iPos - 5, 1)))) Then
                        GetFunctions.Add(iPos - fns(i).Length, fns(i))
                    End If
                End If
            Loop While iPos <> -1

        Next

    End Function
    ''' <summary>
    ''' iStartPos is the index just after the function name, where '(' is expected. The function
    ''' returns Nothing when no ')' follows.
    ''' </summary>
    Private Function GetAllArgs(ByVal Syntax As String, ByVal iStartPos As Integer) As String
        Dim iEnd As Integer = Syntax.IndexOf(")", iStartPos + 1)
        If iEnd > -1 Then
            GetAllArgs = Syntax.Substring(iStartPos + 1, iEnd - iStartPos - 1)
        End If
    End Function
    ''' <summary>
    ''' Each function checks its argument count, and returns an empty string when the count or a
    ''' numeric argument is wrong. Mid takes text;start;length with a 1-based start, so
    ''' Mid(abcdef;2;3) gives bcd. Left and Right take text;count, and Space takes a count.
    ''' </summary>
    Private Function GetValue(ByVal fn As String, ByVal arg() As String) As Object
        Select Case LCase(fn)
            Case "mid"
                If arg.GetUpperBound(0) = 2 Then
                    If IsNumeric(arg(1)) AndAlso IsNumeric(arg(2)) Then
                        GetValue = Mid(arg(0), CInt(arg(1)), CInt(arg(2)))
                    Else
                        GetValue = ""
                    End If
                Else
                    GetValue = ""
                End If

            Case "ucase"
                If arg.GetUpperBound(0) <> 0 Then
                    GetValue = ""
                Else
                    GetValue = UCase(arg(0))
                End If

            Case "lcase"
                If arg.GetUpperBound(0) <> 0 Then
                    GetValue = ""
                Else
                    GetValue = LCase(arg(0))
                End If
            Case "trim"
                If arg.GetUpperBound(0) <> 0 Then
                    GetValue = ""
                Else
                    GetValue = Trim(arg(0))
                End If
            Case "ltrim"
                If arg.GetUpperBound(0) <> 0 Then
                    GetValue = ""
                Else
                    GetValue = LTrim(arg(0))
                End If
            Case "rtrim"
                If arg.GetUpperBound(0) <> 0 Then
                    GetValue = ""
                Else
                    GetValue = RTrim(arg(0))
                End If

            Case "space"
                If arg.GetUpperBound(0) = 0 AndAlso IsNumeric(arg(0)) Then
                    GetValue = Space(CInt(arg(0)))
                Else
                    GetValue = ""
                End If

            Case "left"
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) Then
                    GetValue = Left(arg(0), CInt(arg(1)))
                Else
                    GetValue = ""
                End If

            Case "right"
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) Then
                    GetValue = Right(arg(0), CInt(arg(1)))
                Else
                    GetValue = ""
                End If
            Case "initials"
                If arg.GetUpperBound(0) <> 0 Then
                    GetValue = ""
                Else
                    GetValue = GetInitials(arg(0))

                End If
        End Select

    End Function
    ''' <summary>
    ''' Drops double quotes, splits on single spaces and joins the upper-cased first letter of each
    ''' piece, so red oak tree gives ROT. Empty pieces from repeated spaces add nothing.
    ''' </summary>
    Private Function GetInitials(ByVal str As String)
        Dim i As Integer
        Dim iRetval As String
        str = str.Replace("""", "")
        Dim varr() As String = Split(str, " ")
        For i = 0 To varr.GetUpperBound(0)
            iRetval &= UCase(Left(varr(i), 1))
        Next
        Return iRetval

    End Function
    ''' <summary>
    ''' Maps a full dotted field name to a value of opp as text. A name with no matching case
    ''' returns Nothing.
    ''' </summary>
    Private Function GetOppFieldValue(ByVal Field As String, ByVal opp As Act.Framework.Opportunities.Opportunity) As String
        Select Case Field

            Case "TBL_OPPORTUNITY.ACTUALCLOSEDATE"
                ' Date.MinValue marks an unset close date, which becomes an empty string.
                If (opp.ActualCloseDate = Date.MinValue) = False Then
                    GetOppFieldValue = CStr(opp.ActualCloseDate)
                Else
                    GetOppFieldValue = ""
                End If
            Case "TBL_OPPORTUNITY.COMPETITOR"
                GetOppFieldValue = opp.Competitor

            Case "TBL_OPPORTUNITY.CREATEDATE"
                GetOppFieldValue = CStr(opp.CreateDate)

            Case "TBL_OPPORTUNITY.DAYSOPEN"
                GetOppFieldValue = CStr(opp.DaysOpen)

            Case "TBL_OPPORTUNITY.DETAILS"
                ' Details holds RTF; loading it into a RichTextBox yields the plain text, and line
                ' feeds are then stripped.
                Using rtb As New System.Windows.Forms.RichTextBox()
                    rtb.Rtf = opp.Details
                    GetOppFieldValue = rtb.Text.Replace(Chr(10), "")
                End Using

            Case "TBL_OPPORTUNITY.EDITDATE"
                GetOppFieldValue = CStr(opp.EditDate)

            Case "TBL_OPPORTUNITY.ESTIMATEDCLOSEDATE"
                GetOppFieldValue = CStr(opp.EstimatedCloseDate)

            Case "TBL_OPPORTUNITY.GROSSMARGINAMT"
                GetOppFieldValue = CStr(opp.GrossMargin)

            Case "TBL_OPPORTUNITY.NAME"
                GetOppFieldValue = opp.Name

            Case "TBL_OPPORTUNITY.OPENDATE"
                GetOppFieldValue = CStr(opp.OpenDate)

            Case "TBL_OPPORTUNITY.PROBABILITYPCT"
                If IsNumeric(opp.Probability) Then
                    ' The stored percentage becomes a fraction, so 75 gives 0.75.
                    GetOppFieldValue = CStr(opp.Probability / 100)
                Else

                    GetOppFieldValue = CStr(opp.Probability)
                End If

            Case "PROCESS.NAME"
                GetOppFieldValue = opp.ProcessName

            Case "TBL_OPPORTUNITY.TOTALEXTENDEDAMT"
                GetOppFieldValue = CStr(opp.ProductTotal)


            Case "TBL_OPPORTUNITY.CLOSEREASON"
                GetOppFieldValue = CStr(opp.Reason)

            Case "TBL_OPPORTUNITY.SOURCE"
                GetOppFieldValue = CStr(opp.Source)

            Case "TBL_OPPORTUNITY.STATUSNUM"
                GetOppFieldValue = opp.Status.ToString


            Case "TBL_OPPORTUNITY.WEIGHTEDAMT"
                GetOppFieldValue = CStr(opp.WeightedTotal)

            Case "TBL_OPPORTUNITY.USER1"
                ' User1 to User8 are each read through an OpportunityFieldDescriptor built for the
                ' matching field.
                Dim FDUser1 As New Act.Framework.Opportunities.OpportunityFieldDescriptor(Act.Framework.Opportunities.OpportunityField.User1)
                GetOppFieldValue = CStr(FDUser1.GetValue(opp))

            Case "TBL_OPPORTUNITY.USER2"
                Dim FDUser2 As New Act.Framework.Opportunities.OpportunityFieldDescriptor(Act.Framework.Opportunities.OpportunityField.User2)
                GetOppFieldValue = CStr(FDUser2.GetValue(opp))

            Case "TBL_OPPORTUNITY.USER3"
                Dim FDUser3 As New Act.Framework.Opportunities.OpportunityFieldDescriptor(Act.Framework.Opportunities.OpportunityField.User3)
                GetOppFieldValue = CStr(FDUser3.GetValue(opp))

            Case "TBL_OPPORTUNITY.USER4"
                Dim FDUser4 As New Act.Framework.Opportunities.OpportunityFieldDescriptor(Act.Framework.Opportunities.OpportunityField.User4)
                GetOppFieldValue = CStr(FDUser4.GetValue(opp))

            Case "TBL_OPPORTUNITY.USER5"
                Dim FDUser5 As New Act.Framework.Opportunities.OpportunityFieldDescriptor(Act.Framework.Opportunities.OpportunityField.User5)
                GetOppFieldValue = CStr(FDUser5.GetValue(opp))

            Case "TBL_OPPORTUNITY.USER6"
                Dim FDUser6 As New Act.Framework.Opportunities.OpportunityFieldDescriptor(Act.Framework.Opportunities.OpportunityField.User6)
                GetOppFieldValue = CStr(FDUser6.GetValue(opp))

            Case "TBL_OPPORTUNITY.USER7"
                Dim FDUser7 As New Act.Framework.Opportunities.OpportunityFieldDescriptor(Act.Framework.Opportunities.OpportunityField.User7)
                GetOppFieldValue = CStr(FDUser7.GetValue(opp))

            Case "TBL_OPPORTUNITY.USER8"
                Dim FDUser8 As New Act.Framework.Opportunities.OpportunityFieldDescriptor(Act.Framework.Opportunities.OpportunityField.User8)
                GetOppFieldValue = CStr(FDUser8.GetValue(opp))

            Case "PROCESS.NAME"
                GetOppFieldValue = opp.ProcessName
            Case "MANAGER.NAME"
                GetOppFieldValue = opp.ManagerName

            Case "CREATOR.CREATOR"
                GetOppFieldValue = opp.CreatorName

            Case "STAGE.NAME"
                GetOppFieldValue = opp.Stage.Name

        End Select

    End Function

End Module
