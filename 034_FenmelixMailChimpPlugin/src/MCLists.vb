' Maps one list record to two string properties, each read or written through the base class with
' Table fixed to the lists table. A getter returns Nothing when the column is missing, but a
' setter needs the column to exist, because SetField uses the descriptor without checking it.
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database

''' <summary>A record of the MC Lists table (EXPO_MCLISTS): a MailChimp list imported into the database.</summary>
Friend Class MCLists
    Inherits MCEntity

    Public Shared ReadOnly ListIDField As New CustomField("LIST_ID", "List ID", "ListID", FieldDataType.String)
    Public Shared ReadOnly ListNameField As New CustomField("LIST_NAME", "List Name", "ListName", FieldDataType.String)

    Public Sub New(ByVal state As CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub

    Protected Overrides ReadOnly Property Table As CustomTables.TableType = CustomTables.TableType.Lists

    Public Property ListID As String
        Get
            Return CStr(GetField(ListIDField))
        End Get
        Set(ByVal value As String)
            SetField(ListIDField, value)
        End Set
    End Property

    Public Property ListName As String
        Get
            Return CStr(GetField(ListNameField))
        End Get
        Set(ByVal value As String)
            SetField(ListNameField, value)
        End Set
    End Property
End Class
