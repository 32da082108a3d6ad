' Stand-in for the host's Act.UI.Designer.Controls.Panel: the panel of a record layout that holds the
' layout's labels and field controls.
Namespace Act.UI.Designer.Controls
    Public Class Panel
        Inherits System.Windows.Forms.Panel
    End Class
End Namespace
