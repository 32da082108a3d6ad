' Stand-in for the host's Act.Framework.ComponentModel.CompanyMemoControl: the memo field control of a company layout.
Namespace Act.Framework.ComponentModel
    Public Class CompanyMemoControl
        Inherits LayoutMemoControl

        Public Sub New(ByVal field As Companies.CompanyFieldDescriptor)
            MyBase.New(field)
        End Sub

        Public ReadOnly Property CompanyFieldDescriptor As Companies.CompanyFieldDescriptor
            Get
                Return CType(FieldDescriptor, Companies.CompanyFieldDescriptor)
            End Get
        End Property
    End Class
End Namespace
