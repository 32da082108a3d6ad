' Stand-in for the host's Act.Framework.CustomEntities.CustomEntityDescriptor: a custom table, one
' row of TBL_CUSTOMENTITY in the stand-in database (NAME, DISPLAYNAME, PARENT); its records are the
' rows of the table CUST_<NAME>.
Namespace Act.Framework.CustomEntities
    Public Class CustomEntityDescriptor
        Public ReadOnly Property Name As String
        Public ReadOnly Property DisplayName As String
        Friend ReadOnly Property TableName As String

        Friend Sub New(ByVal name As String, ByVal displayName As String, ByVal tableName As String)
            Me.Name = name : Me.DisplayName = displayName : Me.TableName = tableName
        End Sub

        Public Overrides Function ToString() As String
            Return DisplayName
        End Function
    End Class
End Namespace
