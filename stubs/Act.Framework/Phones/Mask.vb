' Stand-in for the host's Act.Framework.Phones.Mask: a country's phone number mask
Namespace Act.Framework.Phones
    Public Class Mask
    End Class
End Namespace
