' Stand-in for the host's Act.Framework.ComponentModel.CompanyCheckBox: the yes/no field control of a company layout.
Namespace Act.Framework.ComponentModel
    Public Class CompanyCheckBox
        Inherits LayoutCheckBox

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
