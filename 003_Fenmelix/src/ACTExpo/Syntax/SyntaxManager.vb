' Converts bracketed field references in a formula string between user-facing display names and
' internal field names for a chosen record table. Each Replace function calls its matching Extract
' function. Extract finds every bracketed token with a regex, resolves it to a field descriptor
' through the ACT framework, and keeps only the descriptors it could resolve. Replace then swaps
' the bracket text in place. When the input is empty or nothing resolves, Extract returns Nothing
' rather than an empty list. Lookup errors are caught per token, so one bad name does not stop the
' rest.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports System.ComponentModel

Imports Act.Framework
Imports Act.Framework.ComponentModel


Namespace ACTExpo.Syntax
Public Class SyntaxManager

    ''' <summary>
    ''' Replace display names with real names
    ''' </summary>
    Public Shared Function Replace_DisplayNamesInBetweenBrackets_WithRealNames(ByVal ACTAPP As Act.UI.ActApplication, ByVal Syntax As String, ByVal Table As ACTFunctions.TableType) As String


        Dim DBFieldList As List(Of DBFieldDescriptor)
        ' Extract returns Nothing when no token resolves, and Syntax is then returned unchanged.
        DBFieldList = Extract_DisplayNamesInBetweenBrackets(ACTAPP, Syntax, Table)

        If Not DBFieldList Is Nothing Then
            For Each DBField As DBFieldDescriptor In DBFieldList
                ' String.Replace swaps every occurrence at once, so a field referenced twice is
                ' converted in the first pass, and a duplicate descriptor's later pass finds
                ' nothing left to replace.
                Syntax = Syntax.Replace("[" & DBField.DisplayName & "]", "[" & DBField.Name & "]")
            Next
        End If
        Return Syntax

    End Function
    ''' <summary>
    ''' Extract display names in between brackets
    ''' </summary>
    Public Shared Function Extract_DisplayNamesInBetweenBrackets(ByVal ACTAPP As Act.UI.ActApplication, ByVal Syntax As String, ByVal Table As ACTFunctions.TableType) As List(Of DBFieldDescriptor)
        Dim DBFieldList As New List(Of DBFieldDescriptor)
        ' Default regex search phrase
        Dim searchPhrase As String = "\[{1}[^\]]*\]{1}"
        ' Create and get an instance of the regex object
        Dim reg As New Regex(searchPhrase)
        ' The pattern matches '[' followed by any run of non-']' characters and then ']'; the {1}
        ' quantifiers add nothing. For example, "[First Name] + [Last]" yields the two tokens
        ' "[First Name]" and "[Last]".
        If Syntax <> String.Empty Then
            Dim matchList As MatchCollection = reg.Matches(Syntax)
            Dim currentIndex As Integer
            For currentIndex = 0 To matchList.Count - 1
                Dim DBField As Object = Nothing
                Try
                    ' An empty string or Nothing skips straight to returning Nothing.
                    Select Case Table
                        Case ACTFunctions.TableType.Contact
                            ' For the four framework tables the bare display name is prefixed with
                            ' the table name, e.g. "[Phone]" on Contact is looked up as
                            ' "Contact.Phone". Product instead scans product descriptors by
                            ' display name, with no prefix.
                            DBField = ACTAPP.ActFramework.Contacts.GetFieldDescriptor("Contact." & matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""), False)
                        Case ACTFunctions.TableType.Company
                            DBField = ACTAPP.ActFramework.Companies.GetFieldDescriptor("Company." & matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""), False)
                        Case ACTFunctions.TableType.Group
                            DBField = ACTAPP.ActFramework.Groups.GetFieldDescriptor("Group." & matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""), False)
                        Case ACTFunctions.TableType.Opportunity
                            DBField = ACTAPP.ActFramework.Opportunities.GetFieldDescriptor("Opportunity." & matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""), False)
                        Case ACTFunctions.TableType.Product
                            DBField = Temporaire_BETA.GetProductFieldByDisplayName(ACTAPP, matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""))
                    End Select

                Catch ex As Exception

                    ' Any exception from the table lookup falls back to FieldManager by display
                    ' name; an exception thrown by this fallback is not caught here and reaches
                    ' the caller.
                    DBField = FieldManager.GetFieldIDFromDisplayName(ACTAPP, Table, matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""))
                End Try
                ' Unresolved tokens are dropped silently, so the list can be shorter than the
                ' number of matches.
                If Not DBField Is Nothing Then DBFieldList.Add(DBField)

            Next
            ' Nothing, not an empty list, signals that no token resolved; both Replace functions
            ' test for it.
            If DBFieldList.Count > 0 Then
                Return DBFieldList
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Extract display names in between brackets
    ''' </summary>
    Public Shared Function Extract_ActivityDisplayNamesInBetweenBrackets(ByVal ACTAPP As Act.UI.ActApplication, ByVal Syntax As String) As List(Of ActivityFieldDescriptor)
        Dim DBFieldList As New List(Of ActivityFieldDescriptor)
        ' Default regex search phrase
        Dim searchPhrase As String = "\[{1}[^\]]*\]{1}"
        ' Create and get an instance of the regex object
        Dim reg As New Regex(searchPhrase)
        If Syntax <> String.Empty Then
            Dim matchList As MatchCollection = reg.Matches(Syntax)
            Dim currentIndex As Integer
            For currentIndex = 0 To matchList.Count - 1
                Dim DBField As Object = Nothing
                Try

                    ' Activity fields are looked up by the bare bracket text with no table prefix
                    ' and no fallback; any exception skips the token.
                    DBField = ActivityFieldManager.GetFieldDescriptor(matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""), ACTAPP)

                Catch ex As Exception

                End Try
                If Not DBField Is Nothing Then DBFieldList.Add(DBField)

            Next
            If DBFieldList.Count > 0 Then
                Return DBFieldList
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Replace real names with display names
    ''' </summary>
    Public Shared Function Replace_RealNamesInBetweenBrackets_WithDisplayNames(ByVal ACTAPP As Act.UI.ActApplication, ByVal Syntax As String, ByVal Table As ACTFunctions.TableType) As String

        Dim DBFieldList As List(Of DBFieldDescriptor)
        DBFieldList = Extract_RealNamesInBetweenBrackets(ACTAPP, Syntax, Table)

        If Not DBFieldList Is Nothing Then
            For Each DBField As DBFieldDescriptor In DBFieldList
                ' Inverse of the display-name swap; only tokens matched by the dotted-name
                ' pattern, such as "[Contact.City]", are converted back.
                Syntax = Syntax.Replace("[" & DBField.Name & "]", "[" & DBField.DisplayName & "]")
            Next
        End If
        Return Syntax

    End Function
    ''' <summary>
    ''' Extract Real names in between brackets
    ''' </summary>
    Public Shared Function Extract_RealNamesInBetweenBrackets(ByVal ACTAPP As Act.UI.ActApplication, ByVal Syntax As String, ByVal Table As ACTFunctions.TableType) As List(Of DBFieldDescriptor)
        ' Real names use a stricter pattern: word characters, a dot, then word characters, '|' or
        ' '-'. So "[Contact.First_Name]" matches, while a display name with a space such as
        ' "[First Name]" does not.
        Dim DBFieldList As New List(Of DBFieldDescriptor)
        ' Default regex search phrase
        Dim searchPhrase As String = "\[{1}\w*\.[\w|-]*\]{1}"
        ' Create and get an instance of the regex object
        Dim reg As New Regex(searchPhrase)
        If Syntax <> String.Empty Then
            Dim matchList As MatchCollection = reg.Matches(Syntax)
            Dim currentIndex As Integer
            For currentIndex = 0 To matchList.Count - 1
                Dim DBField As DBFieldDescriptor = Nothing
                Try
                    Select Case Table
                        Case ACTFunctions.TableType.Contact
                            ' Here the bracket text is passed unchanged with its table prefix, and
                            ' Product uses the framework's own Products lookup; exceptions are
                            ' swallowed with no fallback.
                            DBField = ACTAPP.ActFramework.Contacts.GetFieldDescriptor(matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""))
                        Case ACTFunctions.TableType.Company
                            DBField = ACTAPP.ActFramework.Companies.GetFieldDescriptor(matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""))
                        Case ACTFunctions.TableType.Group
                            DBField = ACTAPP.ActFramework.Groups.GetFieldDescriptor(matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""))
                        Case ACTFunctions.TableType.Opportunity
                            DBField = ACTAPP.ActFramework.Opportunities.GetFieldDescriptor(matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""))
                        Case ACTFunctions.TableType.Product
                            DBField = ACTAPP.ActFramework.Products.GetFieldDescriptor(matchList(currentIndex).ToString.Replace("[", "").Replace("]", ""))
                    End Select

                Catch ex As Exception

                End Try
                If Not DBField Is Nothing Then DBFieldList.Add(DBField)

            Next
            If DBFieldList.Count > 0 Then
                Return DBFieldList
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
End Class
End Namespace
