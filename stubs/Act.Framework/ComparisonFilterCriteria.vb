' Stand-in for the host's Act.Framework.ComparisonFilterCriteria: a record's field value compared with a
' value (text ignoring case; numbers and dates by their value).
Namespace Act.Framework
    Public Class ComparisonFilterCriteria
        Implements IFilterCriteria
        Private ReadOnly Field As ComponentModel.DBFieldDescriptor
        Private ReadOnly Op As Operation
        Private ReadOnly Value As Object

        Public Enum Operation
            Equal
            NotEqual
            LessThan
            GreaterThan
            ''' <summary>Equal under the name some versions give it.</summary>
            [Equals] = Equal
        End Enum

        Public Sub New(ByVal field As ComponentModel.DBFieldDescriptor, ByVal op As Operation, ByVal value As Object)
            Me.Field = field : Me.Op = op : Me.Value = value
        End Sub

        Public Function Matches(ByVal record As Object) As Boolean Implements IFilterCriteria.Matches
            Dim v = Field.GetValue(record)
            Dim c As Integer
            If TypeOf v Is String OrElse TypeOf Value Is String OrElse v Is Nothing OrElse Value Is Nothing Then
                c = String.Compare(If(v, "").ToString(), If(Value, "").ToString(), StringComparison.OrdinalIgnoreCase)
            ElseIf IsNumeric(v) AndAlso IsNumeric(Value) AndAlso Not TypeOf v Is Boolean Then
                c = CDbl(v).CompareTo(CDbl(Value))
            Else
                c = Comparer.Default.Compare(v, Value)
            End If
            Select Case Op
                Case Operation.NotEqual : Return c <> 0
                Case Operation.LessThan : Return c < 0
                Case Operation.GreaterThan : Return c > 0
            End Select
            Return c = 0
        End Function
    End Class
End Namespace
