' Stand-in for the host's Act.Framework.Opportunities.OpportunityProduct: a product line of an opportunity,
' one row of TBL_PRODUCTSERVICE in the stand-in database (OPPORTUNITYID: its opportunity).
Namespace Act.Framework.Opportunities
    ''' <summary>
    ''' Keeps a product line's values in its data row by column name: a column the table lacks, or a
    ''' null cell, reads as Nothing, which the number getters turn into zero. Setting a value first
    ''' adds any missing column, typed after that value (String for Nothing), and stores Nothing as
    ''' DBNull.
    ''' </summary>
    Public Class OpportunityProduct
        Inherits CustomEntities.CustomSubEntity

        Friend Sub New(ByVal state As CustomEntities.CustomSubEntity.CustomSubEntityInitializationState)
            MyBase.New(state)
        End Sub

        Private Property Value(ByVal column As String) As Object
            Get
                Return If(Row.Table.Columns.Contains(column) AndAlso Row(column) IsNot DBNull.Value, Row(column), Nothing)
            End Get
            Set(ByVal value As Object)
                If Not Row.Table.Columns.Contains(column) Then Row.Table.Columns.Add(column, If(value Is Nothing, GetType(String), value.GetType()))
                Row(column) = If(value, DBNull.Value)
            End Set
        End Property

        Public Property Name As String
            Get
                Return CStr(Value("NAME"))
            End Get
            Set(ByVal v As String)
                Value("NAME") = v
            End Set
        End Property

        Public Property ProductID As Guid
            Get
                Return If(Value("PRODUCTID") Is Nothing, Guid.Empty, New Guid(Value("PRODUCTID").ToString()))
            End Get
            Set(ByVal v As Guid)
                Value("PRODUCTID") = v.ToString()
            End Set
        End Property

        Public Property ItemNumber As String
            Get
                Return CStr(Value("ITEMNUMBER"))
            End Get
            Set(ByVal v As String)
                Value("ITEMNUMBER") = v
            End Set
        End Property

        Public Property Quantity As Decimal
            Get
                Return CDec(If(Value("QUANTITY"), 0D))
            End Get
            Set(ByVal v As Decimal)
                Value("QUANTITY") = v
            End Set
        End Property

        Public Property Cost As Decimal
            Get
                Return CDec(If(Value("COST"), 0D))
            End Get
            Set(ByVal v As Decimal)
                Value("COST") = v
            End Set
        End Property

        Public Property Price As Decimal
            Get
                Return CDec(If(Value("PRICE"), 0D))
            End Get
            Set(ByVal v As Decimal)
                Value("PRICE") = v
            End Set
        End Property

        ''' <summary>Quantity times price, less the discount (a percentage).</summary>
        Public ReadOnly Property Total As Decimal
            Get
                Return Quantity * Price * (1D - Discount / 100D)
            End Get
        End Property

        Public Property Discount As Decimal
            Get
                Return CDec(If(Value("DISCOUNT"), 0D))
            End Get
            Set(ByVal v As Decimal)
                Value("DISCOUNT") = v
            End Set
        End Property

        ''' <summary>The price less the discount (a percentage).</summary>
        Public ReadOnly Property DiscountPrice As Decimal
            Get
                Return Price * (1D - Discount / 100D)
            End Get
        End Property

        ''' <summary>When the line was created and last edited (CREATEDATE, EDITDATE).</summary>
        Public ReadOnly Property CreateDate As Date
            Get
                Return If(Value("CREATEDATE") Is Nothing, Nothing, CDate(Value("CREATEDATE")))
            End Get
        End Property

        Public ReadOnly Property EditDate As Date
            Get
                Return If(Value("EDITDATE") Is Nothing, Nothing, CDate(Value("EDITDATE")))
            End Get
        End Property
    End Class
End Namespace
