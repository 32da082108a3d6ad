' Maps the Act! custom sub-entity table EXPO_MCLISTS to MCList objects, with the same life cycle
' as the other managers. Construction resolves a framework, gets the table's sub-entity manager
' and throws unless both FieldList columns have descriptors. GetFieldValue and SetFieldValue find
' a column by display name on each call and hand the read or write to its descriptor.
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Fenmelix.ACTExpo.CustomDatabase


Public Class MCListManager

  ''' <summary>
  ''' Has to match the defined table name, or construction throws "Unable to get manager".
  ''' </summary>
  Friend Const TableName As String = "EXPO_MCLISTS"

  ' ----- START customizable section ------ 

  Public Shared ListIdField As CustomField = New CustomField("LIST_ID", "List ID", "ListID", FieldDataType.Text)
  Public Shared ListNameField As CustomField = New CustomField("LIST_NAME", "List Name", "Name", FieldDataType.Text)

  ''' <summary>
  ''' Both entries must exist in the table; the order only decides which missing column stops the
  ''' isTableComplete scan.
  ''' </summary>
  Public Shared FieldList As List(Of CustomField) = New List(Of CustomField)({ListIdField, ListNameField})

  ' ----- END customizable section -------

  Public Sub New()
    If Act.UI.ActApplication.Instance Is Nothing Then
      Throw New Exception("Can't initialize the MCListEntityManager. No framework provided through the Act! application.")
    Else
      _actFM = Act.UI.ActApplication.Instance.ActFramework
      InitializeManager()
    End If
  End Sub

  Public Sub New(ByVal actFM As ActFramework)
    ' A Nothing framework falls back to the running application's, and throws if there is none.
    If actFM Is Nothing Then
      If Act.UI.ActApplication.Instance Is Nothing Then
        Throw New Exception("Can't initialize the MCListEntityManager. No framework provided through the Act! application.")
      Else
        _actFM = Act.UI.ActApplication.Instance.ActFramework
      End If
    Else
      _actFM = actFM
    End If
    InitializeManager()
  End Sub


#Region " Initialization "

  Private Sub InitializeManager()
    Try
      ' A failure here is swallowed, leaving _ced as Nothing, so the caller sees the generic
      ' exception below instead.
      _ced = _actFM.CustomEntities.GetCustomEntityDescriptor(TableName)
    Catch ex As Exception
      ' All we are trying to do here is let the user know we cannot get a manager because the table hasn't been defined 
    End Try

    If _ced IsNot Nothing Then
      _mgr = _actFM.CustomEntities.GetSubEntityManager(Of MCList)(_ced)
    End If

    ' Checks run in this order, so a missing table is reported before any check of its columns.
    If _mgr Is Nothing Then
      Throw New Exception("Can't initialize the MCListEntityManager. Unable to get manager.")
    ElseIf Not Me.isTableComplete Then
      Throw New Exception("The table exists but it is not complete.")
    End If
  End Sub

#End Region

#Region " Properties "

  Public Property Manager As CustomSubEntityManager(Of MCList)
    Get
      Return _mgr
    End Get
    Set(ByVal value As CustomSubEntityManager(Of MCList))
      _mgr = value
    End Set
  End Property

  Public ReadOnly Property isTableComplete() As Boolean
    Get
      ' An empty FieldList would leave this True.
      Dim status As Boolean = True
      For Each cf As CustomField In FieldList
        Dim fd As DBFieldDescriptor = Me.GetFieldDescriptor(cf)
        If fd Is Nothing Then
          status = False
          Exit For
        End If
      Next
      Return status
    End Get
  End Property

#End Region

#Region " Methods "

  Friend Function GetFieldValue(ByVal cf As CustomField, ByVal list As MCList) As Object
    Dim fd As DBFieldDescriptor = Nothing
    If cf IsNot Nothing Then
      fd = Me.GetFieldDescriptor(cf)
    End If
    If fd Is Nothing Then
      ' Returns Nothing whenever the column can't be resolved, without an error.
      Return Nothing
    Else
      Return fd.GetValue(list)
    End If
  End Function

  Friend Sub SetFieldValue(ByVal cf As CustomField, ByVal list As MCList, ByVal value As Object)
    Dim fd As DBFieldDescriptor = Nothing
    If cf IsNot Nothing Then
      fd = Me.GetFieldDescriptor(cf)
    End If
    If fd IsNot Nothing Then
      fd.SetValue(list, value)
    End If
  End Sub

  Public Function GetFieldDescriptor(ByVal cf As CustomField) As DBFieldDescriptor
    Dim fd As DBFieldDescriptor = Nothing
    If Manager IsNot Nothing Then
      For Each fdTest As Act.Framework.ComponentModel.DBFieldDescriptor In (Manager.GetFieldDescriptors)
        ' Compares display names case-insensitively and ignores the other names the CustomField
        ' carries.
        If fdTest.DisplayName.ToLower = cf.DisplayName.ToLower Then
          fd = fdTest
          Exit For
        End If
      Next
    End If
    Return fd
  End Function

#End Region

#Region " Declarations "

 Private _actFM As ActFramework
  Private _mgr As CustomSubEntityManager(Of MCList)
  Private _ced As CustomEntityDescriptor

#End Region

End Class
