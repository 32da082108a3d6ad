' Holds a calculation formula in two forms: one whose bracketed tokens are internal field names
' and one whose tokens are display names. The object converts between the two forms once, when it
' is built. Each constructor stores the form it is given and derives the other through
' ConvertToFriendly or ConvertToIDs, so both read-only properties are set before the object is
' used. Both converters find bracketed tokens with the same regex and rewrite them with
' String.Replace. ConvertToIDs resolves each name through GetFieldInternalName against one table's
' field descriptors, while ConvertToFriendly tries the contact, company and group tables in turn.
Imports System.Text.RegularExpressions
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Friend Class clsCalcSyntax
    Private _SyntaxWithFieldIDs As String
    Private _SyntaxWithFieldFriendlyNames As String
    ''' <summary>
    ''' Stands in for spaces inside tokens while ConvertToIDs matches them; GetFieldInternalName and
    ''' the final Replace turn it back into spaces.
    ''' </summary>
    Private cPlaceHolder As String = "xXyYzZ"
    ''' <summary>
    ''' Use when the stored text holds internal field names; no table is needed because
    ''' ConvertToFriendly tries every table.
    ''' </summary>
    Sub New(ByVal SyntaxWFieldID As String)
        _SyntaxWithFieldIDs = SyntaxWFieldID
        _SyntaxWithFieldFriendlyNames = ConvertToFriendly(_SyntaxWithFieldIDs)
    End Sub
    ''' <summary>
    ''' Use when the text holds display names; the table decides which descriptors
    ''' GetFieldInternalName searches.
    ''' </summary>
    Sub New(ByVal SyntaxWFriendly As String, ByVal Table As ACTExpo.ACTFunctions.TableType)
        _SyntaxWithFieldFriendlyNames = SyntaxWFriendly
        _SyntaxWithFieldIDs = ConvertToIDs(_SyntaxWithFieldFriendlyNames, Table)
    End Sub
    Public ReadOnly Property SyntaxWithFieldFriendlyNames() As String
        Get
            Return _SyntaxWithFieldFriendlyNames
        End Get
    End Property
    Public ReadOnly Property SyntaxWithFieldIDs() As String
        Get
            Return _SyntaxWithFieldIDs
        End Get
    End Property
    Private Function ConvertToFriendly(ByVal SyntaxWithIDs As String) As String
        Dim TrimmedSyntaxWithIDs = Trim(RemoveComments(SyntaxWithIDs))
        ' Matches a "[", then any run of characters other than "]", then "]"; tokens cannot nest
        ' or contain "]".
        Dim objRegEx As Regex = New Regex("\[{1}[^\]]*\]{1}")
        Dim objMatches As MatchCollection = objRegEx.Matches(TrimmedSyntaxWithIDs)
        ' Replacements go into the untouched input rather than the trimmed copy, so text outside
        ' the tokens keeps its layout.
        Dim Syntax As String = SyntaxWithIDs
        Dim FieldName As String
        Dim FriendlyName As String
        ' String.Replace swaps every copy of a token at once, so a repeated token is rewritten on
        ' its first match and later matches of it find nothing to replace.
        For Each amatch As Match In objMatches
            FieldName = amatch.Value.Replace("[", "").Replace("]", "")
            FriendlyName = ""
            ' Any exception here keeps the field as it was written.
            Try
                ' Contact fields are tried first, then company, then group; the first descriptor
                ' found wins and GoTo skips the remaining lookups. A name found in none of them
                ' becomes Unknown_Field.
                Dim Conti As ContactFieldDescriptor = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(FieldName)
                If Not Conti Is Nothing Then
                    FriendlyName = Conti.DisplayName
                    GoTo NextField
                End If
                Dim Companies As CompanyFieldDescriptor = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor(FieldName)
                If Not Companies Is Nothing Then
                    FriendlyName = Companies.DisplayName
                    GoTo NextField
                End If
                Dim oGroups As GroupFieldDescriptor = Plugin.ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor(FieldName)
                If Not oGroups Is Nothing Then
                    FriendlyName = oGroups.DisplayName
                    GoTo NextField
                End If
                FriendlyName = "Unknown_Field"

NextField:
            Catch ex As Exception
                FriendlyName = FieldName
            End Try
            Syntax = Syntax.Replace(amatch.Value, "[" & FriendlyName & "]")
        Next

        Return Syntax
    End Function
    Private Function ConvertToIDs(ByVal SyntaxWithFriendly As String, ByVal Table As ACTExpo.ACTFunctions.TableType) As String
        ' For "[Contact Name]" the token matched here is "[ContactxXyYzZName]";
        ' GetFieldInternalName receives "ContactxXyYzZName" and restores "Contact Name", and the
        ' Replace below turns the match back into "[Contact Name]" to find it in the original
        ' text.
        Dim TrimmedSyntaxWfriendly = Trim(RemoveComments(SyntaxWithFriendly).Replace(" ", cPlaceHolder))
        Dim objRegEx As Regex = New Regex("\[{1}[^\]]*\]{1}")
        Dim objMatches As MatchCollection = objRegEx.Matches(TrimmedSyntaxWfriendly)

        Dim Syntax As String = SyntaxWithFriendly
        Dim FieldID As String
        Dim FriendlyName As String
        For Each amatch As Match In objMatches
            FriendlyName = amatch.Value.Replace("[", "").Replace("]", "")
            FieldID = GetFieldInternalName(Table, FriendlyName)
            Syntax = Syntax.Replace(amatch.Value.Replace(cPlaceHolder, " "), "[" & FieldID & "]")
        Next
        ' Turns any placeholder still left in the result back into a space.
        Return Syntax.Replace(cPlaceHolder, " ")
    End Function
    Private Function GetFieldInternalName(ByVal Table As ACTExpo.ACTFunctions.TableType, ByVal FieldName As String)
        FieldName = FieldName.Replace(cPlaceHolder, " ")
        ' Display names are compared after this three-character sequence is replaced with "-", so
        ' a name typed with "-" can match a display name that holds the sequence.
        Dim oldDelimnew As String = Chr(226) & Chr(128) & Chr(147)
        ' Each table first asks for the descriptor named by the table prefix plus the name, such
        ' as "Contact.Contact Name". If that throws or returns Nothing, the code scans every
        ' descriptor of the table and returns the first whose adjusted display name equals
        ' FieldName exactly, case included.
        Select Case Table
            Case ACTExpo.ACTFunctions.TableType.Contact
                Try

                    ' The full scan after this block runs when this lookup throws or finds
                    ' nothing.
                    Dim oContactDescriptor As Act.Framework.Contacts.ContactFieldDescriptor = _
                         Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("Contact." & FieldName, False)

                    If Not oContactDescriptor Is Nothing Then
                        GetFieldInternalName = oContactDescriptor.Name
                        Exit Function
                    End If
                Catch ex As Exception
                End Try
                Dim oContactDescriptors() As Act.Framework.Contacts.ContactFieldDescriptor = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptors()
                For x As Integer = 0 To oContactDescriptors.GetUpperBound(0)
                    If oContactDescriptors(x).DisplayName.Replace(oldDelimnew, "-") = FieldName Then

                        GetFieldInternalName = oContactDescriptors(x).Name
                        Exit Function
                    End If
                Next


            Case ACTExpo.ACTFunctions.TableType.Company
                Try
                    Dim oCompanyDescriptor As Act.Framework.Companies.CompanyFieldDescriptor = _
                         Plugin.ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor("Company." & FieldName, False)
                    If Not oCompanyDescriptor Is Nothing Then

                        GetFieldInternalName = oCompanyDescriptor.Name
                        Exit Function
                    End If
                Catch ex As Exception
                End Try
                Dim oCompanyDescriptors() As Act.Framework.Companies.CompanyFieldDescriptor = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptors()
                For x As Integer = 0 To oCompanyDescriptors.GetUpperBound(0)
                    If oCompanyDescriptors(x).DisplayName.Replace(oldDelimnew, "-") = FieldName Then
                        GetFieldInternalName = oCompanyDescriptors(x).Name
                        Exit Function
                    End If
                Next
            Case ACTExpo.ACTFunctions.TableType.Group
                Try
                    Dim oGroupDescriptor As Act.Framework.Groups.GroupFieldDescriptor = _
                         Plugin.ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor("Group." & FieldName, False)
                    If Not oGroupDescriptor Is Nothing Then

                        GetFieldInternalName = oGroupDescriptor.Name
                        Exit Function
                    End If
                Catch ex As Exception
                End Try
                Dim oGroupDescriptors() As Act.Framework.Groups.GroupFieldDescriptor = Plugin.ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptors()
                For x As Integer = 0 To oGroupDescriptors.GetUpperBound(0)
                    If oGroupDescriptors(x).DisplayName.Replace(oldDelimnew, "-") = FieldName Then
                        GetFieldInternalName = oGroupDescriptors(x).Name
                        Exit Function
                    End If
                Next
        End Select
        ' Reached when no descriptor matches or Table is none of the three handled values; the
        ' token is then written as [Unknown_Field].
        Return "Unknown_Field"
    End Function

End Class
