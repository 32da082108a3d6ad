' Stand-in for the host's Act.Framework.Lookups.Criteria: one condition of a lookup (a column, its
' comparison and value), joined to the next by a logical operator, within parentheses.
Namespace Act.Framework.Lookups
    Public Class Criteria
        Friend ReadOnly LogicalOperator As LogicalOperator?
        Friend ReadOnly OpenParentheses As Integer
        Friend ReadOnly CloseParentheses As Integer
        Friend ReadOnly Column As CriteriaColumn
        Friend ReadOnly [Operator] As OperatorEnum
        Friend ReadOnly Value As Object

        Public Sub New(ByVal logicalOperator As LogicalOperator?, ByVal openParentheses As Integer, ByVal closeParentheses As Integer, ByVal column As CriteriaColumn, ByVal [operator] As OperatorEnum, ByVal value As Object)
            Me.LogicalOperator = logicalOperator : Me.OpenParentheses = openParentheses : Me.CloseParentheses = closeParentheses
            Me.Column = column : Me.Operator = [operator] : Me.Value = value
        End Sub
    End Class
End Namespace
