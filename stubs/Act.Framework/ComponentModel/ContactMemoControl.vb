' Stand-in for the host's Act.Framework.ComponentModel.ContactMemoControl: the memo field control of a contact layout.
Namespace Act.Framework.ComponentModel
    Public Class ContactMemoControl
        Inherits LayoutMemoControl

        Public Sub New(ByVal field As Contacts.ContactFieldDescriptor)
            MyBase.New(field)
        End Sub

        Public ReadOnly Property ContactFieldDescriptor As Contacts.ContactFieldDescriptor
            Get
                Return CType(FieldDescriptor, Contacts.ContactFieldDescriptor)
            End Get
        End Property
    End Class
End Namespace
