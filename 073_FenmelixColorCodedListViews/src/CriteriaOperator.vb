' Wraps an OperatorEnum value so it can be displayed by its enum name and looked up again from
' that name.
Imports Act.Framework.Lookups

Public Class CriteriaOperator
	Public Property [Operator]() As OperatorEnum

	Public Sub New(op As OperatorEnum)
		[Operator] = op
	End Sub

	Public ReadOnly Property DisplayName() As String
		Get
			Return [Operator].ToString()
		End Get
	End Property

	Public Shared Function GetOperator(operatorName As String) As CriteriaOperator
		Dim col As CriteriaOperator = Nothing
		For Each op As OperatorEnum In [Enum].GetValues(GetType(OperatorEnum))
			' The name match is exact and case-sensitive; if no enum name matches, col stays
			' Nothing and is returned.
			If op.ToString() = operatorName Then
				col = New CriteriaOperator(op)
				Exit For
			End If
		Next
		Return col
	End Function

End Class
