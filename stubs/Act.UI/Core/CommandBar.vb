' Stand-in for the host's Act.UI.Core.CommandBar: a named menu bar ("Connected Menus") or toolbar
' ("Contact Detail Toolbar", ...).
Namespace Act.UI.Core
    Public Class CommandBar
        Public ReadOnly Property Name As String
        Public ReadOnly Property ControlCollection As New CommandBarControlCollection()

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class
End Namespace
