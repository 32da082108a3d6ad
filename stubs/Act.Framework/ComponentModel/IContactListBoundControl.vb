' Stand-in for the host's Act.Framework.ComponentModel.IContactListBoundControl: a layout control that
' follows the contact records of the layout's ContactListComponent.
Namespace Act.Framework.ComponentModel
    Public Interface IContactListBoundControl
        Property ContactListComponent As ContactListComponent
    End Interface
End Namespace
