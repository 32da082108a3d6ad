' Stand-in for the host's Act.Framework.ComponentModel.ContactCheckBox: the yes/no field control of a contact layout.
Namespace Act.Framework.ComponentModel
    Public Class ContactCheckBox
        Inherits LayoutCheckBox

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
