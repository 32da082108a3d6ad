' Stand-in for the host's Act.Framework.Opportunities.Product: a product of the catalogue, one row
' of TBL_PRODUCT in the stand-in database.
Namespace Act.Framework.Opportunities
    ''' <summary>
    ''' Cost and Price read zero when their column is missing or its cell null.
    ''' </summary>
    Public Class Product
        Inherits MutableEntities.MutableEntity

        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            MyBase.New(framework, row)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Text("NAME")
            End Get
        End Property

        Public ReadOnly Property ItemNumber As String
            Get
                Return Text("ITEMNUMBER")
            End Get
        End Property

        Public ReadOnly Property Cost As Decimal
            Get
                Return If(Row.Table.Columns.Contains("COST") AndAlso Row("COST") IsNot DBNull.Value, CDec(Row("COST")), 0D)
            End Get
        End Property

        Public ReadOnly Property Price As Decimal
            Get
                Return If(Row.Table.Columns.Contains("PRICE") AndAlso Row("PRICE") IsNot DBNull.Value, CDec(Row("PRICE")), 0D)
            End Get
        End Property
    End Class
End Namespace
