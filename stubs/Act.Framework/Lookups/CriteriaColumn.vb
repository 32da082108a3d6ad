' Stand-in for the host's Act.Framework.Lookups.CriteriaColumn: a column a lookup condition tests
' (a field of the stand-in database).
Namespace Act.Framework.Lookups
    Public Class CriteriaColumn
        Friend ReadOnly Field As ComponentModel.DBFieldDescriptor

        Friend Sub New(ByVal field As ComponentModel.DBFieldDescriptor)
            Me.Field = field
        End Sub

        Public ReadOnly Property DisplayName As String
            Get
                Return Field.DisplayName
            End Get
        End Property

        ''' <summary>The field's column (CITY) in its table.</summary>
        Public ReadOnly Property Column As Database.Column
            Get
                Return New Database.Column(Field)
            End Get
        End Property

        Public ReadOnly Property Table As Database.Table
            Get
                Return New Database.Table(Field.TableName)
            End Get
        End Property

        ''' <summary>The record type of the table (CONTACT for TBL_CONTACT).</summary>
        Public ReadOnly Property Entity As Database.Entity
            Get
                Return New Database.Entity(Field.TableName)
            End Get
        End Property
    End Class
End Namespace
