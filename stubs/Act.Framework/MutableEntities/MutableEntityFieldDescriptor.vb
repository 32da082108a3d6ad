' Stand-in for the host's Act.Framework.MutableEntities.MutableEntityFieldDescriptor: the field a
' record-bound layout control is bound to (the type of IMutableEntityFieldBoundControl.FieldDescriptor).
Namespace Act.Framework.MutableEntities
    Public Class MutableEntityFieldDescriptor
    End Class
End Namespace
