' Stand-in for the host's Act.Framework.ComponentModel.IUpdateableComponent: a layout control whose
' value the host writes into the record when it saves the record (UpdateValue).
Namespace Act.Framework.ComponentModel
    Public Interface IUpdateableComponent
        Sub UpdateValue()
    End Interface
End Namespace
