' Part of the stand-in for the host's Act.Framework: the data source behind a record list (its
' non-public "dataSource"), whose keys command holds the connection string of the database's server.
Namespace Act.Framework.MutableEntities
    Friend Class ListDataSource
        Private ReadOnly Property DataKeysCommand As KeysCommand

        Friend Sub New(ByVal connectionString As String)
            DataKeysCommand = New KeysCommand With {.ConnectionString = New Parameter With {.Value = connectionString}}
        End Sub

        Friend Class KeysCommand
            Friend Property ConnectionString As Parameter
        End Class

        Friend Class Parameter
            Public Property Value As String
        End Class
    End Class
End Namespace
