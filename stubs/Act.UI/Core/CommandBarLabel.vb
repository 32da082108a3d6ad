' Stand-in for the host's Act.UI.Core.CommandBarLabel: the label of the view bar that shows the title
' of the current view ("Contact Detail").
Namespace Act.UI.Core
    Public Class CommandBarLabel
        Inherits System.Windows.Forms.Label
    End Class
End Namespace
