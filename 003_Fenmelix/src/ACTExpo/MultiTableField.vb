' Describes one selectable column from the Act framework tables, backed either by a field
' descriptor or by a column name only, and encodes its table and field in one display string. Both
' constructors set TableType and FieldDescriptor first, then derive DisplayName, Name and
' SuggestedLabel through GetTableName, whose custom-table branch reads the descriptor.
' GetDisplayNameSyntax builds that string as the table name, InternalDelimiter, field name and
' index. The shared Get...FromDisplayName methods split the string back. EqualsTo compares two
' instances by table name and display string.
Imports Act.Framework.ComponentModel
Imports Act.Framework

Namespace ACTExpo
    Public Class MultiTableField
        ''' <summary>
        ''' Typed Object, so Name, DisplayName and TableName on it are resolved by late binding at
        ''' run time. Nothing marks a column built from a name only.
        ''' </summary>
        Public Property FieldDescriptor As Object

        Public Property DisplayName As String

        Public Property CanBeaddedMultipleTimes As Boolean

        Public Property TableType As ACTFunctions.TableType

        Public Property FriendlyColumnName As String

        ''' <summary>
        ''' Appended to the field name in DisplayName and SuggestedLabel. Nothing adds no text,
        ''' since String.Format treats a null argument as empty.
        ''' </summary>
        Public Property Index As String

        Public Property SuggestedLabel As String

        ''' <summary>
        ''' Constructor for ACT! fields
        ''' </summary>
        ''' <param name="field"></param>
        ''' <param name="tt"></param>
        ''' <param name="index"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal field As Object, ByVal tt As ACTFunctions.TableType, Optional ByVal index As String = Nothing)
            FieldDescriptor = field
            TableType = tt
            FriendlyColumnName = field.DisplayName
            Me.Index = index
            ' GetTableName reads TableType and FieldDescriptor, so both must already be set.
            ' Example: a Contact field "Phone" with index "2" gives "Contact | Phone2".
            DisplayName = GetDisplayNameSyntax(GetTableName(), field.DisplayName, index)
            ' Only Custom and Product fields may be added more than once. The name-only
            ' constructor leaves this choice to its caller.
            If TableType = ACTFunctions.TableType.Custom OrElse TableType = ACTFunctions.TableType.Product Then
                CanBeaddedMultipleTimes = True
            Else
                CanBeaddedMultipleTimes = False
            End If
            ' With index "2" this is "Phone2"; without an index it is just "Phone".
            SuggestedLabel = String.Format("{0}{1}", FriendlyColumnName, Me.Index)
        End Sub

        ''' <summary>
        ''' Constructor for other fields (ACT! calculated fields, field combination,...?)
        ''' </summary>
        ''' <param name="columnName"></param>
        ''' <param name="tt"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal columnName As String, ByVal tt As ACTFunctions.TableType, Optional ByVal canbeAddedMultipleTimes As Boolean = False, Optional ByVal index As String = Nothing)
            FieldDescriptor = Nothing
            TableType = tt
            FriendlyColumnName = columnName
            Me.Index = index
            ' FieldDescriptor is Nothing here, so tt must be one of the listed table types. Custom
            ' or any other value reaches GetTableName's Case Else, which reads
            ' FieldDescriptor.TableName.
            DisplayName = GetDisplayNameSyntax(GetTableName(), columnName, index)
            CanBeaddedMultipleTimes = canbeAddedMultipleTimes
            SuggestedLabel = String.Format("{0}{1}", FriendlyColumnName, Me.Index)
        End Sub

        ''' <summary>
        ''' Returns a String through an Object return type, so callers compare the result by late
        ''' binding.
        ''' </summary>
        Private Function GetTableName() As Object
            Dim result As String = Nothing
            Select Case TableType
                Case ACTFunctions.TableType.Contact
                    result = "Contact"
                Case ACTFunctions.TableType.Company
                    result = "Company"
                Case ACTFunctions.TableType.Group
                    result = "Group"
                Case ACTFunctions.TableType.Opportunity
                    result = "Opportunity"
                Case ACTFunctions.TableType.History
                    result = "History"
                Case ACTFunctions.TableType.Note
                    result = "Note"
                Case ACTFunctions.TableType.Activity
                    result = "Activity"
                Case ACTFunctions.TableType.Product
                    result = "Product"
                Case ACTFunctions.TableType.Other
                    result = "Other"
                Case ACTFunctions.TableType.None
                    ' A column of no table (an empty column) has no table name.
                    result = ""
                Case Else
                    ' Custom and any unlisted table type get their name by asking the running
                    ' application for the custom table that matches the descriptor's internal
                    ' table name.
                    result = CustomTables.GetCustomTableByInternalName(FieldDescriptor.TableName, Act.UI.ActApplication.Instance).DisplayName
            End Select
            Return result
        End Function

        Public ReadOnly Property Name() As String
            Get
                If FieldDescriptor IsNot Nothing Then
                    Return FieldDescriptor.Name
                Else
                    ' A name-only column has no descriptor name, so one is built from the table
                    ' and column joined by a dot, for example "Other.Total".
                    Return String.Format("{0}.{1}", GetTableName(), FriendlyColumnName)
                End If
            End Get
        End Property

        ''' <summary>
        ''' The parsing methods look for this exact three-character sequence, spaces included.
        ''' </summary>
        Public Const InternalDelimiter As String = " | "


        ''' <summary>
        ''' DisplayName carries the index, so the same field with different indexes counts as
        ''' unequal. Nothing is never equal.
        ''' </summary>
        Public Function EqualsTo(ByVal f As MultiTableField) As Boolean
            If f Is Nothing Then
                Return False
            End If
            If f.GetTableName() <> GetTableName() Then
                Return False
            End If
            If f.DisplayName <> DisplayName Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Extracts the table name for a given displayName
        ''' </summary>
        ''' <param name="displayName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetTableNameFromDisplayName(ByVal displayName As String) As String
            Dim result As String = Nothing
            ' Without the delimiter the result is Nothing. A Nothing argument throws on Contains.
            If displayName.Contains(MultiTableField.InternalDelimiter) Then
                Dim tableAndFieldNames As String() = Split(displayName, MultiTableField.InternalDelimiter)
                result = tableAndFieldNames(0)
            End If
            Return result
        End Function

        ''' <summary>
        ''' Gets the table type for a given dispayName
        ''' </summary>
        ''' <param name="displayName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetTableFromDisplayName(ByVal displayName As String) As ACTFunctions.TableType
            ' Other is also what a display name without the delimiter maps to, because the table
            ' name is then Nothing.
            Dim result As ACTFunctions.TableType = ACTFunctions.TableType.Other
            Dim tableName As String = GetTableNameFromDisplayName(displayName)
            Select Case tableName
                Case "Activity"
                    result = ACTFunctions.TableType.Activity
                Case "Company"
                    result = ACTFunctions.TableType.Company
                Case "Contact"
                    result = ACTFunctions.TableType.Contact
                Case "Custom"
                    result = ACTFunctions.TableType.Custom
                Case "Group"
                    result = ACTFunctions.TableType.Group
                Case "History"
                    result = ACTFunctions.TableType.History
                Case "Note"
                    result = ACTFunctions.TableType.Note
                Case "Opportunity"
                    result = ACTFunctions.TableType.Opportunity
                Case "Product"
                    result = ACTFunctions.TableType.Product
                ' VB treats an empty string as equal to Nothing here, so the empty table name
                ' written for TableType.None also maps to Other.
                Case "Other", Nothing
                    result = ACTFunctions.TableType.Other
                ' A custom table appears under its own display name, so any unknown table name is
                ' taken as Custom.
                Case Else
                    result = ACTFunctions.TableType.Custom
            End Select
            Return result
        End Function

        ''' <summary>
        ''' Extracts the field display name for a given displayname
        ''' </summary>
        ''' <param name="displayName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetFieldDisplayNameFromDisplayName(ByVal displayName As String) As String
            Dim result As String = Nothing
            If displayName.Contains(MultiTableField.InternalDelimiter) Then
                Dim tableAndFieldNames As String() = Split(displayName, MultiTableField.InternalDelimiter)
                ' The index stays part of the returned name: "Contact | Phone2" gives "Phone2".
                result = tableAndFieldNames(1)
            End If
            Return result
        End Function

        Public Shared Function GetDisplayNameSyntax(ByVal tableName As String, ByVal fieldDisplayName As String, ByVal index As String) As String
            Return String.Format("{0}{1}{2}{3}", tableName, InternalDelimiter, fieldDisplayName, index)
        End Function
    End Class
End Namespace
