''' <summary>
''' Parses a placeholder such as "[[C:First Name]]" or "[[O:Amount.Row3]]" into a type from its
''' prefix, a field display name and an optional row number. The Field property resolves the
''' matching Act field, product field or variable name from those values on first use. It caches
''' non-Nothing results, so a failed lookup is retried on every access.
''' </summary>
Public Class Placeholder1
    Public Property FieldDisplayName As String
    Public Property RowNumber As Integer
    Public Property Syntax As String

    Public Enum TypeOfPlaceholder
        Unknown = 0
        Contact = 1
        Company = 2
        Group = 3
        Opportunity = 4
        Product = 5
        MyRecord = 6
        Variable = 7
    End Enum

    Public Property Type As TypeOfPlaceholder

    Private _field As Object

    Public Sub New()

    End Sub
    Public Sub New(syntax As String)
        Me.Syntax = syntax

        ' Exactly one colon is required. Otherwise nothing is parsed and Type stays Unknown.
        Dim d = syntax.Replace("[[", "").Replace("]]", "").Split(":"c)

        If d.GetUpperBound(0) = 1 Then

            Type = GetPlaceholderType(d(0))
            Dim d1 = d(1).Split("."c)

            ' A name with two dot-separated parts is treated as a list entry. "Amount.Row3" gives
            ' row 3, and a non-numeric or non-Row suffix leaves RowNumber at 0.
            If d1.GetUpperBound(0) = 1 Then
                'ph of list
                FieldDisplayName = d1(0)
                If d1(1).StartsWith("Row") Then
                    If IsNumeric(d1(1).Replace("Row", "")) Then
                        RowNumber = CInt(d1(1).Replace("Row", ""))
                    End If
                End If

            Else
                'ph of single value
                FieldDisplayName = d(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unknown prefixes map to Unknown. "My" is the only prefix longer than one letter.
    ''' </summary>
    Private Function GetPlaceholderType(prefix As String) As TypeOfPlaceholder
        Dim returnValue As TypeOfPlaceholder = TypeOfPlaceholder.Unknown
        Select Case prefix
            Case "C"
                returnValue = TypeOfPlaceholder.Contact
            Case "Y"
                returnValue = TypeOfPlaceholder.Company
            Case "G"
                returnValue = TypeOfPlaceholder.Group
            Case "O"
                returnValue = TypeOfPlaceholder.Opportunity
            Case "P"
                returnValue = TypeOfPlaceholder.Product
            Case "My"
                returnValue = TypeOfPlaceholder.MyRecord
            Case "V"
                returnValue = TypeOfPlaceholder.Variable
        End Select
        Return returnValue
    End Function

    Public ReadOnly Property Field As Object
        Get
            If _field Is Nothing Then
                _field = GetField()
            End If
            Return _field
        End Get
    End Property

    Private Function GetField() As Object
        Dim returnField As Object = Nothing
        Select Case Type

            ' MyRecord placeholders resolve against the contact table, the same as Contact.
            Case TypeOfPlaceholder.Contact, TypeOfPlaceholder.MyRecord
                returnField = Fenmelix.ACTExpo.FieldManager.GetFieldIDFromDisplayName(Plugin.ACTAPPL, Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, FieldDisplayName)

            Case TypeOfPlaceholder.Company
                returnField = Fenmelix.ACTExpo.FieldManager.GetFieldIDFromDisplayName(Plugin.ACTAPPL, Fenmelix.ACTExpo.ACTFunctions.TableType.Company, FieldDisplayName)
            Case TypeOfPlaceholder.Group
                returnField = Fenmelix.ACTExpo.FieldManager.GetFieldIDFromDisplayName(Plugin.ACTAPPL, Fenmelix.ACTExpo.ACTFunctions.TableType.Group, FieldDisplayName)
            Case TypeOfPlaceholder.Opportunity
                returnField = Fenmelix.ACTExpo.FieldManager.GetFieldIDFromDisplayName(Plugin.ACTAPPL, Fenmelix.ACTExpo.ACTFunctions.TableType.Opportunity, FieldDisplayName)
            Case TypeOfPlaceholder.Product
                ' Product fields come from the plugin's dictionary keyed by display name. Absent
                ' names give Nothing.
                If Plugin.Productfields.ContainsKey(FieldDisplayName) Then
                    returnField = Plugin.Productfields(FieldDisplayName)
                End If
            Case TypeOfPlaceholder.Variable
                ' Variables resolve to their own name string.
                returnField = FieldDisplayName
        End Select
        Return returnField
    End Function

End Class
