' Stand-in for the host's Act.Framework.InFilterCriteria: a record's field value is one of the values
' (compared as text, ignoring case).
Namespace Act.Framework
    Public Class InFilterCriteria
        Implements IFilterCriteria
        Private ReadOnly Field As ComponentModel.DBFieldDescriptor
        Private ReadOnly Values As Object()

        Public Sub New(ByVal field As ComponentModel.DBFieldDescriptor, ByVal values As Object())
            Me.Field = field : Me.Values = values
        End Sub

        ''' <summary>The same with numbers (a status' numbers).</summary>
        Public Sub New(ByVal field As ComponentModel.DBFieldDescriptor, ByVal values As Integer())
            Me.New(field, values.Cast(Of Object)().ToArray())
        End Sub

        Public Function Matches(ByVal record As Object) As Boolean Implements IFilterCriteria.Matches
            Dim v = If(Field.GetValue(record), "").ToString()
            Return Values.Any(Function(x) String.Equals(If(x, "").ToString(), v, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class
End Namespace
