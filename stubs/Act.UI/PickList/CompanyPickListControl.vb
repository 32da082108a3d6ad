' Stand-in for the host's Act.UI.PickList.CompanyPickListControl: the field box of a company layout.
Namespace Act.UI.PickList
    Public Class CompanyPickListControl
        Inherits LayoutPickListControl

        Public Sub New(ByVal field As Act.Framework.Companies.CompanyFieldDescriptor)
            MyBase.New(field)
        End Sub

        Public ReadOnly Property CompanyFieldDescriptor As Act.Framework.Companies.CompanyFieldDescriptor
            Get
                Return CType(CurrentBinder.Field, Act.Framework.Companies.CompanyFieldDescriptor)
            End Get
        End Property
    End Class
End Namespace
