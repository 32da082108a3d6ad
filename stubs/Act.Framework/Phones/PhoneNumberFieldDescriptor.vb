' Stand-in for the host's Act.Framework.Phones.PhoneNumberFieldDescriptor: the descriptor of a phone field
' (a column of the stand-in database); the field keeps a phone number as its formatted text, read as a PhoneNumber.
Namespace Act.Framework.Phones
    Public Class PhoneNumberFieldDescriptor
        Inherits ComponentModel.DBFieldDescriptor

        Public Sub New(ByVal other As ComponentModel.DBFieldDescriptor)
            MyBase.New(other)
        End Sub

        Public Overrides Function GetValue(ByVal entity As Object) As Object
            Dim v = MyBase.GetValue(entity)
            Return If(v Is Nothing, Nothing, New PhoneNumber(CStr(v)))
        End Function

        Public Shadows Sub SetValue(ByVal entity As Object, ByVal value As Object)
            MyBase.SetValue(entity, If(TypeOf value Is PhoneNumber, value.ToString(), value))
        End Sub
    End Class
End Namespace
