' Stand-in for the host's Act.UI.PickList.GroupPickListControl: the field box of a group layout.
Namespace Act.UI.PickList
    Public Class GroupPickListControl
        Inherits LayoutPickListControl

        Public Sub New(ByVal field As Act.Framework.Groups.GroupFieldDescriptor)
            MyBase.New(field)
        End Sub

        Public ReadOnly Property GroupFieldDescriptor As Act.Framework.Groups.GroupFieldDescriptor
            Get
                Return CType(CurrentBinder.Field, Act.Framework.Groups.GroupFieldDescriptor)
            End Get
        End Property
    End Class
End Namespace
