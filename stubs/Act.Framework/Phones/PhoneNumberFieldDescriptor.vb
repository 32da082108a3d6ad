' Stand-in for the host's Act.Framework.Phones.PhoneNumberFieldDescriptor: the descriptor of a phone field
Namespace Act.Framework.Phones
    Public Class PhoneNumberFieldDescriptor
    End Class
End Namespace
