' Stand-in for the host's Act.Framework.Phones.PhoneNumberFieldDescriptor: the descriptor of a phone field
' (a column of the stand-in database); the field keeps a phone number as its formatted text.
Namespace Act.Framework.Phones
    Public Class PhoneNumberFieldDescriptor
        Inherits ComponentModel.DBFieldDescriptor

        Friend Sub New(ByVal other As ComponentModel.DBFieldDescriptor)
            MyBase.New(other)
        End Sub

        Public Shadows Sub SetValue(ByVal entity As Object, ByVal value As Object)
            MyBase.SetValue(entity, If(TypeOf value Is PhoneNumber, value.ToString(), value))
        End Sub
    End Class
End Namespace
