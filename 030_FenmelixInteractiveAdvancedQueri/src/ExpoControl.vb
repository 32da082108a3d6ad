' Holds a Windows Forms control together with a DBFieldDescriptor, both set by the constructor.
Imports Act.Framework.ComponentModel

Public Class ExpoControl
    Public Property Control As Control
    Public Property Field As DBFieldDescriptor
    Public Sub New(ByVal c As Control, ByVal f As DBFieldDescriptor)
        Me.Control = c
        Me.Field = f
    End Sub
End Class
