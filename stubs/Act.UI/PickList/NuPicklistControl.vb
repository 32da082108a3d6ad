' Stand-in for the host's Act.UI.PickList.NuPicklistControl: the field box of a contact layout.
Namespace Act.UI.PickList
    Public Class NuPicklistControl
        Inherits LayoutPickListControl

        Public Sub New(ByVal field As Act.Framework.Contacts.ContactFieldDescriptor)
            MyBase.New(field)
        End Sub

        Public ReadOnly Property ContactFieldDescriptor As Act.Framework.Contacts.ContactFieldDescriptor
            Get
                Return CType(CurrentBinder.Field, Act.Framework.Contacts.ContactFieldDescriptor)
            End Get
        End Property
    End Class
End Namespace
