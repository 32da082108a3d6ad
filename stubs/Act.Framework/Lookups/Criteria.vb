' Stand-in for the host's Act.Framework.Lookups.Criteria: one condition of a lookup (a column, its
' comparison and value), joined to the next by a logical operator, within parentheses.
Namespace Act.Framework.Lookups
    Public Class Criteria
        Public ReadOnly LogicalOperator As LogicalOperator?
        Friend ReadOnly OpenParentheses As Integer
        Friend ReadOnly CloseParentheses As Integer
        Public ReadOnly Column As CriteriaColumn
        Public ReadOnly [Operator] As OperatorEnum
        Public ReadOnly Value As Object

        Public Sub New(ByVal logicalOperator As LogicalOperator?, ByVal openParentheses As Integer, ByVal closeParentheses As Integer, ByVal column As CriteriaColumn, ByVal [operator] As OperatorEnum, ByVal value As Object)
            Me.LogicalOperator = logicalOperator : Me.OpenParentheses = openParentheses : Me.CloseParentheses = closeParentheses
            Me.Column = column : Me.Operator = [operator] : Me.Value = value
        End Sub

        Public ReadOnly Property LeftParentheses As Integer
            Get
                Return OpenParentheses
            End Get
        End Property

        Public ReadOnly Property RightParentheses As Integer
            Get
                Return CloseParentheses
            End Get
        End Property
    End Class
End Namespace
