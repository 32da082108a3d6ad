' Stand-in for the host's Act.Framework.Database.FieldDescriptor: the definition of a new field of
' a custom table or of a record type's table, saved into the stand-in database by ActFramework.Fields.Save.
Namespace Act.Framework.Database
    Public Class FieldDescriptor
        Friend ReadOnly DisplayName As String
        Public ReadOnly [Alias] As String
        Friend ReadOnly Entity As CustomEntities.CustomEntityDescriptor
        Friend ReadOnly DataType As FieldDataType
        Friend ReadOnly TableName As String

        Public Property AllowEmpty As Boolean = True
        Public ReadOnly Property Attributes As New Dictionary(Of FieldProperty, Attribute)

        Public Sub New(ByVal displayName As String, ByVal [alias] As String, ByVal entity As CustomEntities.CustomEntityDescriptor, ByVal dataType As FieldDataType)
            Me.DisplayName = displayName : Me.Alias = [alias] : Me.Entity = entity : Me.DataType = dataType : TableName = entity.TableName
        End Sub

        ''' <summary>A new field of a record type's table (TBL_OPPORTUNITY), as the host's field definitions add one.</summary>
        Public Sub New(ByVal displayName As String, ByVal [alias] As String, ByVal table As Table, ByVal dataType As FieldDataType)
            Me.DisplayName = displayName : Me.Alias = [alias] : Me.DataType = dataType : TableName = table.Name
        End Sub
    End Class
End Namespace
