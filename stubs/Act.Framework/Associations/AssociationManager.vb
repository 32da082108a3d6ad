' Stand-in for the host's Act.Framework.Associations.AssociationManager: the relationships between two
' records (rows of a link table of the stand-in database: ID, RECORD1ID, RECORD2ID and its fields).
Namespace Act.Framework.Associations
    Public Class AssociationManager
        Private ReadOnly Framework As ActFramework
        Private ReadOnly TableName As String

        Friend Sub New(ByVal framework As ActFramework, ByVal tableName As String)
            Me.Framework = framework : Me.TableName = tableName
        End Sub

        ''' <summary>The fields of a relationship ("Relationship", "Relationship From").</summary>
        Public Function GetFieldDescriptors() As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf(TableName, Nothing).ToArray()
        End Function

        ''' <summary>A new relationship from the first record to the second; Update stores it.</summary>
        Public Function CreateAssociation(ByVal record1 As MutableEntities.MutableEntity, ByVal record2 As MutableEntities.MutableEntity) As Association
            Dim table = Framework.Store.Table(TableName)
            If table Is Nothing Then
                table = Framework.Store.Tables.Tables.Add(TableName)
                table.Columns.Add("ID", GetType(Guid))
                table.PrimaryKey = {table.Columns("ID")}
            End If
            For Each c In {"RECORD1ID", "RECORD2ID"}
                If Not table.Columns.Contains(c) Then table.Columns.Add(c, GetType(String))
            Next
            Dim row = table.NewRow()
            row("ID") = Guid.NewGuid() : row("RECORD1ID") = record1.ID.ToString() : row("RECORD2ID") = record2.ID.ToString()
            Return New Association(Framework, row)
        End Function
    End Class
End Namespace
