' Builds the output file name for a document created from a template for an ACT! contact, company,
' group or opportunity record. The naming convention for the record's table is read from
' NamingConvention.txt in the configured template folder. Bracketed "[Table.Field]" placeholders
' are filled from the record first. Bracketed system variables such as [Year], [AutoNumber] and
' [TemplateName] are filled next. Text functions such as Left(...;...) are then evaluated from the
' rightmost one backwards. When no convention can be read, the template's core file name is
' returned unchanged.
Imports Act.Framework.Entities
Imports Act.Framework.Extensibility
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports System.Text.RegularExpressions
Imports MutableEntities = Act.Framework.MutableEntities

Module modNamingConventionTreatment

    ''' <summary>
    ''' Field values are substituted before FinishGettingName runs, so they can become function
    ''' arguments: "Ucase(Left([Contact.Company];3))" first turns into "Ucase(Left(Fenmelix;3))" and
    ''' then into "FEN". Record must be an entity that the matching field descriptor's GetValue
    ''' accepts.
    ''' </summary>
    Public Function GetNewNameBasedOnNamingConvention(ByVal Record As Object, ByVal Template As String, ByVal Table As ACTFunctions.TableType, ByVal AutoNumber As String) As String
        Dim ArrList As New ArrayList 'List that will receive bracketed strings from the syntax
        Dim Convention As String
        Dim i As Integer
        Dim tmpArr As String()

        ' TemplateName is both the fallback result and the value substituted for [TemplateName].
        Dim fi As New FileInfoExt(Template)
        Dim TemplateName As String = fi.CoreFileName

        'Get the naming convention for this table
        Convention = GetNamingConvention(Table)

        'If no convention defined then exit the function directly
        If Convention <> String.Empty Then
            'Get the contents of the syntax between brackets
            ArrList = GetACTFieldsInBetweenBrackets(Convention)

            'Replace each bracketed field with its value from the database
            For i = 0 To ArrList.Count - 1
                ' GetACTFieldsInBetweenBrackets already returns only bracketed text that contains
                ' a dot, so every entry passes this test.
                If ArrList(i).IndexOf(".") > -1 Then
                    ' "Contact.Record Manager" splits into {"Contact", "Record Manager"}. Only the
                    ' first two pieces are examined, and the prefix must equal the table name as
                    ' localized by ACT. A placeholder whose prefix matches none of the four cases
                    ' stays in the name as literal text.
                    tmpArr = ArrList(i).split(".")
                    Select Case tmpArr(0)
                        Case ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.Contact)
                            Dim CurrentField As DBFieldDescriptor
                            Try
                                ' "Record Manager" is matched case-insensitively and resolved
                                ' through the record manager descriptor. Any other field is looked
                                ' up by the full "Table.Field" text, not by tmpArr(1).
                                If tmpArr(1).ToLower = "record manager" Then
                                    CurrentField = CType(Plugin.ACTAPPL.ActFramework.Contacts, MutableEntities.MutableEntityManager).GetRecordManagerFieldDescriptor()
                                Else
                                    CurrentField = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(ArrList(i), False)
                                End If
                                If Not CurrentField Is Nothing Then
                                    Dim NewPartialName As String = Nothing
                                    ' Every occurrence of the same placeholder is replaced in one
                                    ' call, so a duplicate later in ArrList finds nothing left to
                                    ' replace.
                                    NewPartialName = CStr(CurrentField.GetValue(Record))
                                    ' If the lookup or the conversion throws, the empty Catch
                                    ' leaves the placeholder unreplaced. Because it contains a
                                    ' dot, the system-variable step will not remove it either.
                                    Convention = Convention.Replace("[" & ArrList(i) & "]", NewPartialName)
                                End If
                            Catch Ex As Exception
                            End Try
                        ' Same steps as the contact case, using the company manager and its
                        ' company field lookup.
                        Case ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.Company)
                            Dim CurrentField As DBFieldDescriptor
                            Try
                                If tmpArr(1).ToLower = "record manager" Then
                                    CurrentField = CType(Plugin.ACTAPPL.ActFramework.Companies, MutableEntities.MutableEntityManager).GetRecordManagerFieldDescriptor()
                                Else
                                    CurrentField = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor(ArrList(i), False)
                                End If
                                If Not CurrentField Is Nothing Then
                                    Dim NewPartialName As String = Nothing
                                    NewPartialName = CStr(CurrentField.GetValue(Record))
                                    Convention = Convention.Replace("[" & ArrList(i) & "]", NewPartialName)
                                End If
                            Catch Ex As Exception
                            End Try
                        ' Groups have no type-specific lookup here, so the generic
                        ' GetFieldDescriptor is used on the manager cast to MutableEntityManager.
                        Case ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.Group)
                            Dim CurrentField As DBFieldDescriptor
                            Try
                                If tmpArr(1).ToLower = "record manager" Then
                                    CurrentField = CType(Plugin.ACTAPPL.ActFramework.Groups, MutableEntities.MutableEntityManager).GetRecordManagerFieldDescriptor()
                                Else
                                    CurrentField = CType(Plugin.ACTAPPL.ActFramework.Groups, MutableEntities.MutableEntityManager).GetFieldDescriptor(ArrList(i), False)
                                End If
                                If Not CurrentField Is Nothing Then
                                    Dim NewPartialName As String = Nothing
                                    NewPartialName = CStr(CurrentField.GetValue(Record))
                                    Convention = Convention.Replace("[" & ArrList(i) & "]", NewPartialName)
                                End If
                            Catch Ex As Exception
                            End Try
                        ' Opportunities are handled the same way as groups.
                        Case ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.Opportunity)
                            Dim CurrentField As DBFieldDescriptor
                            Try
                                If tmpArr(1).ToLower = "record manager" Then
                                    CurrentField = CType(Plugin.ACTAPPL.ActFramework.Opportunities, MutableEntities.MutableEntityManager).GetRecordManagerFieldDescriptor()
                                Else
                                    CurrentField = CType(Plugin.ACTAPPL.ActFramework.Opportunities, MutableEntities.MutableEntityManager).GetFieldDescriptor(ArrList(i), False)
                                End If
                                If Not CurrentField Is Nothing Then
                                    Dim NewPartialName As String = Nothing
                                    NewPartialName = CStr(CurrentField.GetValue(Record))
                                    Convention = Convention.Replace("[" & ArrList(i) & "]", NewPartialName)
                                End If
                            Catch Ex As Exception
                            End Try
                    End Select
                End If
            Next i

            ' System variables and functions are resolved only after all record fields have been
            ' substituted.
            Return FinishGettingName(Convention, TemplateName, AutoNumber)
        Else
            ' A Nothing from GetNamingConvention compares equal to String.Empty in VB. A missing
            ' folder or a read error therefore also ends here.
            Return TemplateName
        End If

    End Function

    'Get the content of the convention as a string
    Private Function GetNamingConvention(ByVal Table As ACTFunctions.TableType) As Object

        Dim Convention As Object
        Dim SettingLocation As ApplicationSettings.Location
        ' The template folder comes from the add-on's application settings; NamingConvention.txt
        ' is expected directly inside it.
        Dim SettingPath As String = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER, SettingLocation)
        Try
            Dim DirTableTemplate As New System.IO.DirectoryInfo(SettingPath)
            If DirTableTemplate.Exists Then
                Dim NamingConventionFile As String = SettingPath & "\NamingConvention.txt"
                Dim ConventionFile As New Fenmelix.ACTExpo.Files.OldIniFile(NamingConventionFile)
                ' The key is the enum member name, for example "Contact" for TableType.Contact,
                ' taken from the "NamingConvention" section of the INI-style file.
                Convention = ConventionFile.GetKeyValue("NamingConvention", Table.ToString, "[TemplateName]")
            Else
                Convention = Nothing
            End If
        Catch Ex As Exception
            ' Any failure to read the file yields Nothing, so the caller falls back to the
            ' template name.
            Convention = Nothing
        End Try

        Return Convention

    End Function

    ''' <summary>
    ''' Order matters here. Variables are replaced before functions are located, so a call such as
    ''' "Left([Year];2)" receives the four-digit year as its argument.
    ''' </summary>
    Private Function FinishGettingName(ByVal Convention As String, ByVal TemplateName As String, ByVal AutoNumber As String) As String

        Dim VariablesInFunctionList As New ArrayList
        Dim FunctionsList As New SortedList
        Dim FunctionName As String
        Dim ArgumentString, NewPartialName As String
        Dim StartPos As Integer
        Dim ArgList() As String

        'Look for variables and replace them
        VariablesInFunctionList = GetSystemVariablesInBetweenBrackets(Convention)
        If VariablesInFunctionList.Count > 0 Then
            Dim sVarResult As String
            For i As Integer = 0 To VariablesInFunctionList.Count - 1
                ' Unknown names, including the empty "[]", return vbNullString. String.Replace
                ' with a null replacement deletes the placeholder from the name.
                sVarResult = GetSystemVariables(VariablesInFunctionList(i), TemplateName, AutoNumber)
                Convention = Convention.Replace("[" & VariablesInFunctionList(i) & "]", sVarResult)
            Next
        End If

        'Get a list of the functions contained in the syntax (sorted by position)
        FunctionsList = GetFunctions(Convention)

        ' GetFunctions returns Nothing when a function name ends the text. In that case no
        ' function anywhere in the convention is evaluated.
        If Not FunctionsList Is Nothing Then
            ' The list is keyed by start position, so walking it from the last entry rewrites
            ' later text first. Earlier start positions stay valid, and nested calls are resolved
            ' before the calls around them. For "Ucase(Left(abc;2))", Left at index 6 becomes "ab"
            ' first, and Ucase at index 0 then sees "Ucase(ab)".
            If FunctionsList.Count > 0 Then
                'Start at the end of the line and work backwards so we replace all the instances in the syntax
                For i As Integer = FunctionsList.Count - 1 To 0 Step -1
                    'Get function name, arguments and start position (to use for replace of result)
                    StartPos = CInt(FunctionsList.GetKey(i))
                    FunctionName = CStr(FunctionsList.GetByIndex(i))
                    ' StartPos plus the name length is the index of "(" that GetFunctions already
                    ' checked. Arguments run to the first ")" after it, so a field value
                    ' containing ")" or ";" changes the split.
                    ArgumentString = GetAllArgs(Convention, StartPos + FunctionName.Length)
                    ' A call with no closing ")" is left as plain text. Otherwise the removal
                    ' length is name + arguments + 2 for both parentheses: "Left(abc;2)" gives 4 +
                    ' 5 + 2 = 11 characters.
                    If ArgumentString Is Nothing Then Continue For
                    'Split arguments
                    ArgList = ArgumentString.Split(";")
                    'Get function value
                    NewPartialName = GetValue(FunctionName, ArgList)
                    'Replace function name, arguments and brackets with new value in syntax
                    Convention = Convention.Remove(StartPos, FunctionName.Length + ArgumentString.Length + 2).Insert(StartPos, NewPartialName)
                Next i
            End If
        End If

        Return Convention

    End Function

    ''' <summary>
    ''' Day, Month, Hour, Minute and Second are zero-padded to two digits, for example "07". Time
    ''' uses the system's short time format, and Monthname uses the current culture's month name.
    ''' </summary>
    Private Function GetSystemVariables(ByVal Variable As String, ByVal TemplateName As String, ByVal AutoNumber As String) As String

        Select Case Variable
            Case "Time"
                Return Format(Now, "Short time")
            Case "Day"
                Return Format(DateAndTime.Day(Now), "00")
            Case "Month"
                Return Format(DateAndTime.Month(Now), "00")
            Case "Monthname"
                Return DateAndTime.MonthName(DateAndTime.Month(Now))
            Case "Year"
                Return CStr(DateAndTime.Year(Now))
            Case "Hour"
                Return Format(Hour(Now), "00")
            Case "Minute"
                Return Format(Minute(Now), "00")
            Case "Second"
                Return Format(Second(Now), "00")
            Case "AutoNumber"
                Return AutoNumber
            Case "TemplateName"
                Return TemplateName
            Case Else
                Return vbNullString
        End Select

    End Function

    ''' <summary>
    ''' Each function name is searched case-insensitively and kept only when "(" follows it
    ''' directly. The result maps start index to canonical name, sorted ascending by index.
    ''' </summary>
    Private Function GetFunctions(ByVal Syntax As String) As SortedList

        Dim aryFunctions(9) As String
        Dim FunctionsList As New SortedList
        Dim i As Integer

        aryFunctions(0) = "Mid"
        aryFunctions(1) = "Ucase"
        aryFunctions(2) = "Lcase"
        aryFunctions(3) = "Trim"
        aryFunctions(4) = "Ltrim"
        aryFunctions(5) = "Rtrim"
        aryFunctions(6) = "Space"
        aryFunctions(7) = "Left"
        aryFunctions(8) = "Right"
        aryFunctions(9) = "Initials"

        For i = 0 To aryFunctions.GetUpperBound(0)
            Dim lngPosition As Integer = 0
            ' After each hit the search resumes just past the name, so every occurrence is
            ' recorded. The loop ends when IndexOf returns -1.
            Do
                'Look for instance of the function
                lngPosition = LCase(Syntax).IndexOf(LCase(aryFunctions(i)), lngPosition)
                'Is function name in syntax?
                If lngPosition <> -1 Then
                    'Yes, so add length of function name
                    lngPosition += aryFunctions(i).Length
                    If Len(Syntax) > lngPosition Then
                        ' A "Trim" preceded by "l" or "r" is part of Ltrim or Rtrim, which are
                        ' recorded under their own names. In "Ltrim(x)", Trim is found at index 1,
                        ' its preceding character "L" causes it to be skipped, and Ltrim at index
                        ' 0 is added. The lngPosition > 4 test keeps the look-back index from
                        ' going negative.
                        If Syntax.Substring(lngPosition, 1) = "(" AndAlso Not (aryFunctions(i) = "Trim" AndAlso lngPosition > 4 AndAlso "lr".Contains(LCase(Syntax.Substring(lngPosition - 5, 1)))) Then
                            'Add to collection classes
                            FunctionsList.Add(lngPosition - aryFunctions(i).Length, aryFunctions(i))
                        End If
                    Else
                        ' A name found at the very end of the text discards the whole list,
                        ' including functions that were already found.
                        Return Nothing
                    End If
                End If
            Loop Until lngPosition = -1
        Next

        GetFunctions = FunctionsList

    End Function

    Private Function GetAllArgs(ByVal Syntax As String, ByVal iStartPos As Integer) As String

        ' iStartPos is the index of "(". For "Ucase()", the search starts at the ")" itself and
        ' yields an empty argument string.
        Dim iEndPos As Integer = Syntax.IndexOf(")", iStartPos + 1)

        'Get all the arguments (includes ";" characters)
        If iEndPos > -1 Then

            GetAllArgs = Syntax.Substring(iStartPos + 1, iEndPos - iStartPos - 1)

        Else

            GetAllArgs = Nothing

        End If

    End Function

    'Function execution (evaluates the function and returns the value)
    Private Function GetValue(ByVal fn As String, ByVal arg() As String)

        'Unknown functions or invalid arguments give a blank value
        Select Case LCase(fn)
            ' GetUpperBound is the argument count minus one, so Mid needs exactly three arguments.
            ' Mid is 1-based: Mid("Fenmelix";2;3) gives "enm". A wrong count, an unknown function
            ' or a non-numeric position gives "", which removes the call from the name.
            Case "mid"
                If arg.GetUpperBound(0) = 2 AndAlso IsNumeric(arg(1)) AndAlso IsNumeric(arg(2)) Then
                    GetValue = Mid(arg(0), CInt(arg(1)), CInt(arg(2)))
                Else
                    GetValue = ""
                End If

            Case "ucase"
                If (arg.GetUpperBound(0) <> 0) Then
                    GetValue = ""
                Else
                    GetValue = UCase(arg(0))
                End If

            Case "lcase"
                If (arg.GetUpperBound(0) <> 0) Then
                    GetValue = ""
                Else
                    GetValue = LCase(arg(0))
                End If

            Case "trim"
                If (arg.GetUpperBound(0) <> 0) Then
                    GetValue = ""
                Else
                    GetValue = Trim(arg(0))
                End If

            Case "ltrim"
                If (arg.GetUpperBound(0) <> 0) Then
                    GetValue = ""
                Else
                    GetValue = LTrim(arg(0))
                End If

            Case "rtrim"
                If (arg.GetUpperBound(0) <> 0) Then
                    GetValue = ""
                Else
                    GetValue = RTrim(arg(0))
                End If

            Case "space"
                ' Space(3) yields three blanks. Arguments are not trimmed, but IsNumeric accepts "
                ' 3".
                If arg.GetUpperBound(0) = 0 AndAlso IsNumeric(arg(0)) Then
                    GetValue = Space(CInt(arg(0)))
                Else
                    GetValue = ""
                End If

            Case "left"
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) Then
                    ' A count larger than the text returns the text unchanged: Left("ab";5) gives
                    ' "ab".
                    If arg(0).Length >= CDbl(arg(1)) Then
                        GetValue = Left(arg(0), CInt(arg(1)))
                    Else
                        GetValue = arg(0)
                    End If
                Else
                    GetValue = ""
                End If

            Case "right"
                ' Right also rejects empty text, which gives "".
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) AndAlso arg(0) <> String.Empty Then
                    If arg(0).Length >= CDbl(arg(1)) Then
                        GetValue = Right(arg(0), CInt(arg(1)))
                    Else
                        GetValue = arg(0)
                    End If
                Else
                    GetValue = ""
                End If

            Case "initials"
                If arg.GetUpperBound(0) = 0 Then
                    GetValue = GetInitials(arg(0))
                Else
                    GetValue = ""
                End If

            Case Else
                GetValue = ""
        End Select
    End Function

    ''' <summary>
    ''' Double quotes are removed and the text is split on single spaces; the first letter of each
    ''' piece is kept in upper case. "ann marie lee" gives "AML", and an empty piece from a double
    ''' space adds nothing.
    ''' </summary>
    Private Function GetInitials(ByVal str As String)

        str = str.Replace("""", "")
        Dim strArr() As String = Split(str, " ")
        Dim i As Integer
        Dim sReturn As String

        sReturn = ""
        For i = 0 To strArr.GetUpperBound(0)
            sReturn &= UCase(Left(strArr(i), 1))
        Next

        GetInitials = sReturn

    End Function

    Public Function GetSystemVariablesInBetweenBrackets(ByVal sExpression As String) As ArrayList

        Dim ResultList As ArrayList
        Dim m As MatchCollection

        ' \w* matches letters, digits and underscore only, so "[Contact.Name]" is never treated as
        ' a variable, while "[]" is. Names are returned without brackets, and duplicates are kept.
        Dim r As Regex = New Regex("\[{1}\w*\]{1}")
        ResultList = New ArrayList
        m = r.Matches(sExpression)

        Dim i As Integer
        For i = 0 To m.Count - 1
            ResultList.Add(m(i).ToString().Replace("[", "").Replace("]", ""))
        Next

        Return ResultList

    End Function

    Public Function GetACTFieldsInBetweenBrackets(ByVal sExpression As String) As ArrayList

        Dim ResultList As ArrayList
        Dim m As MatchCollection

        ' Any run of characters other than "]" inside brackets matches. Only entries containing a
        ' dot are returned, so [Year]-style variables are left for FinishGettingName.
        Dim r As Regex = New Regex("\[{1}[^\]]*\]{1}")
        ResultList = New ArrayList
        m = r.Matches(sExpression)

        Dim i As Integer
        For i = 0 To m.Count - 1
            If m(i).ToString().IndexOf(".") > -1 Then
                ResultList.Add(m(i).ToString().Replace("[", "").Replace("]", ""))
            End If
        Next

        Return ResultList

    End Function

End Module
