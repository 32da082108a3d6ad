' Base for actions that work on one Act! custom sub-entity table found by Name, which must be set
' before the descriptor or manager is first read. The descriptor and the sub-entity manager are
' looked up lazily and cached, and the manager is built only once a descriptor exists. Subclasses
' implement Execute and report failure by returning False with a message in errorMessage. Creating
' a table stores the new descriptor. Deleting one locks the database around the removal and then
' checks again whether the table still exists.
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities

Public MustInherit Class CustomTableAction
    Public Property Name As String
    Public Property Description As String
    Private _customEntityDescriptor As CustomEntityDescriptor
    Private _manager As CustomSubEntityManager(Of CustomSubEntity)

    Protected Sub New()
    End Sub

    Public ReadOnly Property CustomEntityDescriptor As CustomEntityDescriptor
        Get
            ' Only a found descriptor is cached; a missing table leaves it Nothing, so each later
            ' read queries the framework again.
            If _customEntityDescriptor Is Nothing Then _customEntityDescriptor =
                ActFM.CustomEntities.GetCustomEntityDescriptor(Me.Name)
            Return _customEntityDescriptor
        End Get
    End Property

    Public ReadOnly Property Manager As CustomSubEntityManager(Of CustomSubEntity)
        Get
            If _manager Is Nothing Then
                If Not CustomEntityDescriptor Is Nothing Then _manager =
                    ActFM.CustomEntities.GetSubEntityManager(Of CustomSubEntity)(CustomEntityDescriptor)
            End If
            Return _manager
        End Get
    End Property

    Public MustOverride Function Execute(ByRef errorMessage As String) As Boolean

    Public Sub CreateCustomSubEntity(displayName As String, description As String, t As ParentEntity,
                                     ByRef errorMessage As String)
        Try
            _customEntityDescriptor = ActFM.CustomEntities.CreateCustomSubEntity(Me.Name, displayName, t, True,
                                                                                 description)
        Catch ex As Exception
            errorMessage = ex.Message
            log.Write(ex.Message)
        End Try
    End Sub

    Public Function ExistsTable() As Boolean
        Return Not CustomEntityDescriptor Is Nothing
    End Function

    ''' <summary>
    ''' Matches on display name only, not alias; with no table, and so no manager, the result is
    ''' False.
    ''' </summary>
    Public Function ContainField(cf As CustomField)
        Dim result As Boolean
        If Not Me.Manager Is Nothing Then
            For Each fd In Me.Manager.GetFieldDescriptors
                If fd.DisplayName = cf.DisplayName Then
                    result = True
                    Exit For
                End If
            Next
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns True when no table with this name is found afterwards, so a table that never existed
    ''' also counts as success.
    ''' </summary>
    Public Function DeleteTable(ByRef errorMessage As String)
        Dim exists As Boolean = False
        Try
            If Not CustomEntityDescriptor Is Nothing Then
                If ActFM.Database.CanILockImmediately Then
                    ActFM.Database.LockDatabase(CType(4, DatabaseLockReason))
                    Try
                        ActFM.CustomEntities.DeleteCustomEntity(Me.CustomEntityDescriptor)
                    Catch ex As Exception
                        errorMessage = ex.Message
                    End Try
                Else
                    ' Nothing is deleted in this branch, and the check below still finds the
                    ' table, so False is returned with errorMessage left unset.
                    MessageBox.Show(
                        "The database cannot be locked at this time. Please ask all users to log out and try again.",
                        prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' Clearing the cache makes ExistsTable ask the framework again instead of trusting
                ' the old descriptor.
                _customEntityDescriptor = Nothing
            End If
            exists = Me.ExistsTable
        Catch ex As Exception
            errorMessage = ex.Message
            log.Write(ex.Message)
            exists = True
        Finally
            ActFM.Database.UnlockDatabase()
        End Try
        Return Not exists
    End Function
End Class
