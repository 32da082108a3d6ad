' Stand-in for the host's Act.Framework.Database.Column: a column of a table, as a lookup condition
' names it.
Namespace Act.Framework.Database
    Public Class Column
        Private ReadOnly Field As ComponentModel.DBFieldDescriptor

        Friend Sub New(ByVal field As ComponentModel.DBFieldDescriptor)
            Me.Field = field
        End Sub

        ''' <summary>The same ID for the same table and column.</summary>
        Public ReadOnly Property ColumnID As Guid
            Get
                Using md5 = Security.Cryptography.MD5.Create()
                    Return New Guid(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(Field.TableName & "." & Field.ColumnName)))
                End Using
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Field.ColumnName
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return Field.DisplayName
            End Get
        End Property

        Public ReadOnly Property DataType As DataType
            Get
                Return New DataType(Field.ACTFieldType)
            End Get
        End Property
    End Class
End Namespace
