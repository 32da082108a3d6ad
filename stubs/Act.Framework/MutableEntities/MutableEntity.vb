' Stand-in for the host's Act.Framework.MutableEntities.MutableEntity: a record (one row of a table
' of the stand-in database) whose fields are read and written by name.
Namespace Act.Framework.MutableEntities
    Public MustInherit Class MutableEntity
        Implements IMutableEntity
        Friend ReadOnly Row As DataRow
        Friend ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            Me.Framework = framework : Me.Row = row
        End Sub

        Public ReadOnly Property ID As Guid
            Get
                Return CType(Row("ID"), Guid)
            End Get
        End Property

        ''' <summary>A field by real name (TBL_CONTACT.COMPANY) or display name.</summary>
        Public Property Fields(ByVal name As String, Optional ByVal realName As Boolean = False) As Object
            Get
                Return Descriptor(name).GetValue(Me)
            End Get
            Set(ByVal value As Object)
                Descriptor(name).SetValue(Me, value)
            End Set
        End Property

        Private Function Descriptor(ByVal name As String) As ComponentModel.DBFieldDescriptor
            If Not name.Contains(".") OrElse Not name.StartsWith("TBL_", StringComparison.OrdinalIgnoreCase) Then
                ' "Contact.Company" or "Company": the display name within this entity's table
                Dim display = name.Substring(name.LastIndexOf("."c) + 1)
                Dim byDisplay = Framework.Store.Fields.FirstOrDefault(Function(f) f.TableName = Row.Table.TableName AndAlso String.Equals(f.DisplayName, display, StringComparison.OrdinalIgnoreCase))
                If byDisplay IsNot Nothing Then Return byDisplay
            End If
            Dim fd = Framework.Store.Field(name)
            If fd Is Nothing Then Throw New ArgumentException("Unknown field: " & name)
            Return fd
        End Function

        ''' <summary>Stores the changes (a new record's row joins its table); the stand-in keeps them in memory.</summary>
        Public Overridable Sub Update()
            If Row.RowState = DataRowState.Detached Then Row.Table.Rows.Add(Row)
            Row.AcceptChanges()
        End Sub

        ''' <summary>Not stored yet.</summary>
        Public Overridable ReadOnly Property IsNew As Boolean
            Get
                Return Row.RowState = DataRowState.Detached
            End Get
        End Property

        ''' <summary>Makes the user the record's manager (RECORD_MANAGER: the user's name).</summary>
        Public Sub SetRecordManager(ByVal user As Users.User)
            SetColumn("RECORD_MANAGER", user.DisplayName)
        End Sub

        ''' <summary>The ID of the record's manager; Guid.Empty when it has none.</summary>
        Public ReadOnly Property RecordManagerID As Guid
            Get
                Dim manager = Text("RECORD_MANAGER")
                Return If(Framework.Store.Users.FirstOrDefault(Function(u) u.DisplayName = manager)?.ID, Guid.Empty)
            End Get
        End Property

        Protected Function Text(ByVal column As String) As String
            If Not Row.Table.Columns.Contains(column) OrElse Row(column) Is DBNull.Value Then Return ""
            Return CStr(Row(column))
        End Function

        ''' <summary>Who sees the record (ACCESSTYPE); the users of a limited record are in ACCESSORS.</summary>
        Public Property AccessType As AccessType
            Get
                Return If(Text("ACCESSTYPE") = "", AccessType.Public, CType(CInt(Text("ACCESSTYPE")), AccessType))
            End Get
            Set(ByVal value As AccessType)
                SetColumn("ACCESSTYPE", CInt(value).ToString())
            End Set
        End Property

        ''' <summary>The names of the users a limited record is shared with, "|" between them.</summary>
        Friend Property AccessorNames As String
            Get
                Return Text("ACCESSORS")
            End Get
            Set(ByVal value As String)
                SetColumn("ACCESSORS", value)
            End Set
        End Property

        Friend Sub SetColumn(ByVal column As String, ByVal value As String)
            If Not Row.Table.Columns.Contains(column) Then Row.Table.Columns.Add(column, GetType(String))
            Row(column) = value
        End Sub
    End Class
End Namespace
