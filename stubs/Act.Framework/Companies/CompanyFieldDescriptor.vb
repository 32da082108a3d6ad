' Stand-in for the host's Act.Framework.Companies.CompanyFieldDescriptor: a field of the company records
' (a column of the stand-in database's table).
Namespace Act.Framework.Companies
    Public Class CompanyFieldDescriptor
        Inherits ComponentModel.DBFieldDescriptor

        Friend Sub New(ByVal other As ComponentModel.DBFieldDescriptor)
            MyBase.New(other)
        End Sub
    End Class
End Namespace
