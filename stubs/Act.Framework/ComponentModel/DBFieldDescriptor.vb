' Stand-in for the host's Act.Framework.ComponentModel.DBFieldDescriptor: one column of a table of
' the stand-in database ("TBL_CONTACT.FULLNAME"); GetValue and SetValue read and change a record.
Namespace Act.Framework.ComponentModel
    Public Class DBFieldDescriptor
        Inherits MutableEntities.MutableEntityFieldDescriptor
        Public ReadOnly Property TableName As String
        Public ReadOnly Property ColumnName As String
        Public Overrides ReadOnly Property DisplayName As String
        Public ReadOnly Property FieldType As String
        Public ReadOnly Property PickListName As String
        ''' <summary>The characters a text field holds (the data file's Size), 0 for no limit.</summary>
        Friend Property Size As Integer
        ''' <summary>The name the host gives a history's or note's field (its record's property: Regarding, NoteText), the data file's Name.</summary>
        Friend Property PropertyName As String

        Friend Sub New(ByVal table As String, ByVal column As String, ByVal display As String, ByVal type As String, ByVal pickList As String)
            TableName = table : ColumnName = column : DisplayName = display
            FieldType = If(type, "Character") : PickListName = pickList
        End Sub

        Friend Sub New(ByVal other As DBFieldDescriptor)
            Me.New(other.TableName, other.ColumnName, other.DisplayName, other.FieldType, other.PickListName)
            Size = other.Size
        End Sub

        ''' <summary>The record type whose field it is, by its table.</summary>
        Public Overrides ReadOnly Property ComponentType As Type
            Get
                Select Case TableName
                    Case "TBL_CONTACT" : Return GetType(Contacts.Contact)
                    Case "TBL_COMPANY" : Return GetType(Companies.Company)
                    Case "TBL_GROUP" : Return GetType(Groups.Group)
                    Case "TBL_OPPORTUNITY" : Return GetType(Opportunities.Opportunity)
                    Case "TBL_HISTORY" : Return GetType(Histories.History)
                    Case "TBL_NOTE" : Return GetType(Notes.Note)
                    Case "TBL_ACTIVITY" : Return GetType(Activities.Activity)
                End Select
                Return GetType(MutableEntities.MutableEntity)
            End Get
        End Property

        ''' <summary>The real name, TABLE.COLUMN; an activity's, history's or note's field is named by its record's property (StartTime).</summary>
        Public Overrides ReadOnly Property Name As String
            Get
                If PropertyName IsNot Nothing Then Return PropertyName
                If TableName = "TBL_ACTIVITY" Then Return ColumnName
                Return TableName & "." & ColumnName
            End Get
        End Property

        ''' <summary>Two descriptors of the same field are equal (as keys of a field-to-control table).</summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return TypeOf obj Is DBFieldDescriptor AndAlso String.Equals(CType(obj, DBFieldDescriptor).Name, Name, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Name.ToUpperInvariant().GetHashCode()
        End Function

        ''' <summary>The data type the field's type name in the data file stands for.</summary>
        Friend ReadOnly Property DataType As Database.FieldDataType
            Get
                Select Case FieldType
                    Case "Date" : Return Database.FieldDataType.DateOnly
                    Case "DateAndTime" : Return Database.FieldDataType.DateTime
                    Case "Phone" : Return Database.FieldDataType.PhoneNumber
                    Case "Email" : Return Database.FieldDataType.EmailAddress
                    Case Else : Return CType([Enum].Parse(GetType(Database.FieldDataType), FieldType, True), Database.FieldDataType)
                End Select
            End Get
        End Property

        Public ReadOnly Property ACTFieldType As Database.FieldDataType
            Get
                Return DataType
            End Get
        End Property

        ''' <summary>The type of the field's values.</summary>
        Public Overrides ReadOnly Property PropertyType As Type
            Get
                Return ClrType
            End Get
        End Property

        Friend ReadOnly Property ClrType As Type
            Get
                Select Case FieldType
                    ' UtcDateTime: the date-and-time type's other name, which a type saved by its value may be called.
                    Case "Date", "DateTime", "UtcDateTime", "DateAndTime" : Return GetType(DateTime)
                    Case "YesNo" : Return GetType(Boolean)
                    Case "Number", "Currency", "Decimal" : Return GetType(Decimal)
                    Case "Integer" : Return GetType(Integer)
                    Case "Picture" : Return GetType(System.Drawing.Image)
                    Case Else : Return GetType(String)
                End Select
            End Get
        End Property

        ''' <summary>The field's attributes: the decimals of a currency field (two), the size of a
        ''' text field that has one.</summary>
        Public Overrides ReadOnly Property Attributes As System.ComponentModel.AttributeCollection
            Get
                Dim list As New List(Of Attribute)
                If FieldType = "Currency" Then list.Add(New MutableEntities.DecimalPrecisionAttribute(2))
                If Size > 0 Then list.Add(New MutableEntities.StringSizeAttribute(Size))
                Return New System.ComponentModel.AttributeCollection(list.ToArray())
            End Get
        End Property

        ''' <summary>The record's row: a scheduled activity's or any other record's.</summary>
        Private Shared Function RowOf(ByVal entity As Object) As DataRow
            If TypeOf entity Is Activities.Activity Then Return CType(entity, Activities.Activity).Row
            If TypeOf entity Is Notes.Note Then Return CType(entity, Notes.Note).Row
            Return CType(entity, MutableEntities.MutableEntity).Row
        End Function

        Public Overrides Function GetValue(ByVal entity As Object) As Object
            Dim row = RowOf(entity)
            If Not row.Table.Columns.Contains(ColumnName) Then Return Nothing
            Dim v = row(ColumnName)
            Return If(v Is DBNull.Value, Nothing, v)
        End Function

        Public Overrides Sub SetValue(ByVal entity As Object, ByVal value As Object)
            Dim row = RowOf(entity)
            If Not row.Table.Columns.Contains(ColumnName) Then row.Table.Columns.Add(ColumnName, ClrType)
            Dim stored = If(value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "" AndAlso ClrType IsNot GetType(String)), DBNull.Value, If(ClrType.IsInstanceOfType(value), value, Convert.ChangeType(value, ClrType)))
            ' A text longer than the field's size: the host keeps what the size allows, then raises FieldSizeException.
            Dim tooLong = Size > 0 AndAlso TypeOf stored Is String AndAlso CStr(stored).Length > Size
            If tooLong Then stored = CStr(stored).Substring(0, Size)
            row(ColumnName) = stored
            ' The host splits a contact's name into its first and last names (the last word).
            If TableName = "TBL_CONTACT" AndAlso ColumnName = "FULLNAME" AndAlso TypeOf value Is String AndAlso row.Table.Columns.Contains("FIRSTNAME") AndAlso row.Table.Columns.Contains("LASTNAME") Then
                Dim name = CStr(stored).Trim()
                Dim cut = name.LastIndexOf(" "c)
                row("FIRSTNAME") = If(cut < 0, "", name.Substring(0, cut).Trim())
                row("LASTNAME") = name.Substring(cut + 1)
            End If
            If tooLong Then Throw New FieldSizeException("The field " & DisplayName & " holds at most " & Size & " characters.")
        End Sub

        Public Overrides Function ToString() As String
            Return DisplayName
        End Function

        ''' <summary>Whether users can't change the field: the record manager and the record's dates.</summary>
        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return ColumnName = "CREATEDATE" OrElse ColumnName = "EDITDATE"
            End Get
        End Property

        ''' <summary>The largest number of characters the field holds (0 when not limited).</summary>
        Public ReadOnly Property Length As Integer
            Get
                Return Size
            End Get
        End Property
    End Class
End Namespace
