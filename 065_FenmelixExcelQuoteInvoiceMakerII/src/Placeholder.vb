' Parses a token of the form "[[Prefix:DisplayName.RowN]]" into a prefix, a placeholder type, a
' field display name and an optional row number. The type is set from the prefix while the
' constructor runs. Field is resolved on first read from Type and FieldDisplayName, then cached.
Imports Fenmelix.ACTExpo

Public Class Placeholder
    Public Property Prefix As String
    Public Property FieldDisplayName As String
    Public Property RowNumber As Integer
    Public Property Syntax As String

    ''' <summary>
    ''' For "[[P:Unit Price.Row3]]", items is {"P", "Unit Price.Row3"}, so Prefix is "P" and Type is
    ''' Product. The subitems are {"Unit Price", "Row3"}, giving RowNumber 3. A token without
    ''' exactly one colon sets only Syntax and leaves Type as Unknown.
    ''' </summary>
    Public Sub New(ByVal syntax As String)
        Me.Syntax = syntax
        Dim items As String() = syntax.Replace("[[", "").Replace("]]", "").Split(":")
        If items.GetUpperBound(0) = 1 Then
            Me.Prefix = items(0)
            Me.Type = GetPlaceholderType()
            Dim subitems As String() = items(1).Split(".")
            ' With no dot, or with more than one dot, the whole text after the colon becomes the
            ' display name, and RowNumber stays 0.
            If subitems.GetUpperBound(0) = 1 Then
                Me.FieldDisplayName = subitems(0)
                If subitems(1).StartsWith("Row") Then
                    ' A suffix such as "RowX" fails IsNumeric and leaves RowNumber at 0.
                    If IsNumeric(subitems(1).Replace("Row", "")) Then
                        Me.RowNumber = CInt(subitems(1).Replace("Row", ""))
                    End If
                End If
            Else
                Me.FieldDisplayName = items(1)
            End If
        End If
    End Sub

    Public Property Type As TypeOfPlaceholder
    Private _field As Object
    Public ReadOnly Property Field As Object
        Get
            ' Only a non-Nothing result is cached, so a lookup that fails is retried on every
            ' read.
            If _field Is Nothing Then
                _field = GetField()
            End If
            Return _field
        End Get
    End Property

    Private Function GetPlaceholderType() As TypeOfPlaceholder
        Dim ty As TypeOfPlaceholder = TypeOfPlaceholder.Unknown

        Select Case Me.Prefix
            Case "C"
                ty = TypeOfPlaceholder.Contact
            Case "Y"
                ty = TypeOfPlaceholder.Company
            Case "G"
                ty = TypeOfPlaceholder.Group
            Case "O"
                ty = TypeOfPlaceholder.Opportunity
            Case "P"
                ty = TypeOfPlaceholder.Product
            Case "My"
                ty = TypeOfPlaceholder.MyRecord
            Case "V"
                ty = TypeOfPlaceholder.Variable
        End Select

        Return ty
    End Function

    Private Function GetField() As Object
        Dim objr As Object = Nothing
        Select Case Me.Type
            ' MyRecord placeholders are resolved against the Contact table, the same way as
            ' Contact placeholders.
            Case TypeOfPlaceholder.Contact, TypeOfPlaceholder.MyRecord
                objr = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Contact, FieldDisplayName)
            Case TypeOfPlaceholder.Company
                objr = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Company, FieldDisplayName)
            Case TypeOfPlaceholder.Group
                objr = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Group, FieldDisplayName)
            Case TypeOfPlaceholder.Opportunity
                objr = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Opportunity, FieldDisplayName)
            Case TypeOfPlaceholder.Product
                If Productfields.ContainsKey(FieldDisplayName) Then
                    objr = Productfields(FieldDisplayName)
                End If
            ' For a Variable, Field is the display name string itself. An Unknown type falls
            ' through and returns Nothing.
            Case TypeOfPlaceholder.Variable
                objr = FieldDisplayName
        End Select
        Return objr
    End Function

    ''' <summary>
    ''' Unknown comes first, so it is the value 0 that Type holds when the constructor never sets
    ''' it.
    ''' </summary>
    Public Enum TypeOfPlaceholder
        Unknown
        Contact
        Company
        Group
        Opportunity
        Product
        MyRecord
        Variable
    End Enum

End Class
