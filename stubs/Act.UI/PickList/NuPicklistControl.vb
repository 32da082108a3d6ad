' Stand-in for the host's Act.UI.PickList.NuPicklistControl: the field box of a contact layout.
Namespace Act.UI.PickList
    Public Class NuPicklistControl
        Inherits LayoutPickListControl

        Public Sub New(ByVal field As Act.Framework.Contacts.ContactFieldDescriptor)
            MyBase.New(field)
        End Sub

        ''' <summary>A box whose field is given after (FieldDescriptor).</summary>
        Public Sub New()
        End Sub

        ''' <summary>Whether the box holds an e-mail address (its button starts an e-mail).</summary>
        Public ReadOnly Property CanEditEmail As Boolean
            Get
                Return String.Equals(CurrentBinder.Field.FieldType, "Email", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>Whether the box holds a web address (its button opens it).</summary>
        Public ReadOnly Property CanEditURL As Boolean
            Get
                Return String.Equals(CurrentBinder.Field.FieldType, "Url", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        Public ReadOnly Property ContactFieldDescriptor As Act.Framework.Contacts.ContactFieldDescriptor
            Get
                Return CType(CurrentBinder.Field, Act.Framework.Contacts.ContactFieldDescriptor)
            End Get
        End Property
    End Class
End Namespace
