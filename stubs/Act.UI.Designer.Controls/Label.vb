' Stand-in for the host's Act.UI.Designer.Controls.Label: the plain label of the layout designer.
Namespace Act.UI.Designer.Controls
    Public Class Label
        Inherits System.Windows.Forms.Label
    End Class
End Namespace
