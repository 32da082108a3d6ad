' Stand-in for the host's Act.Framework.ComparisonFilterCriteria: a record's field value compared with a
' value (as text, ignoring case).
Namespace Act.Framework
    Public Class ComparisonFilterCriteria
        Implements IFilterCriteria
        Private ReadOnly Field As ComponentModel.DBFieldDescriptor
        Private ReadOnly Op As Operation
        Private ReadOnly Value As Object

        Public Enum Operation
            Equal
            NotEqual
            GreaterThan
            ''' <summary>Equal under the name some versions give it.</summary>
            [Equals] = Equal
        End Enum

        Public Sub New(ByVal field As ComponentModel.DBFieldDescriptor, ByVal op As Operation, ByVal value As Object)
            Me.Field = field : Me.Op = op : Me.Value = value
        End Sub

        Public Function Matches(ByVal record As Object) As Boolean Implements IFilterCriteria.Matches
            Dim v = Field.GetValue(record)
            If Op = Operation.GreaterThan Then Return v IsNot Nothing AndAlso Not TypeOf v Is DBNull AndAlso CDbl(v) > CDbl(Value)
            Dim equal = String.Equals(If(v, "").ToString(), If(Value, "").ToString(), StringComparison.OrdinalIgnoreCase)
            Return If(Op = Operation.NotEqual, Not equal, equal)
        End Function
    End Class
End Namespace
