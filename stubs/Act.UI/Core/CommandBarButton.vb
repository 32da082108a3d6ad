' Stand-in for the host's Act.UI.Core.CommandBarButton: a menu or toolbar button that runs the
' command registered for its URN (ActApplication.RegisterCommand).
Namespace Act.UI.Core
    Public Class CommandBarButton
        Inherits CommandBarControl

        Public Sub New(ByVal caption As String, ByVal toolTip As String, ByVal shortcut As Object, ByVal urn As String, ByVal icon As Object, Optional ByVal displayStyle As ItemDisplayStyle = ItemDisplayStyle.Default, Optional ByVal beginGroup As Boolean = False)
            MyBase.New(caption, urn)
            Me.ToolTip = toolTip
            Me.Icon = If(TypeOf icon Is Icon, CType(icon, Icon).ToBitmap(), TryCast(icon, Image))
            Me.DisplayStyle = displayStyle
            Me.BeginGroup = beginGroup
        End Sub
    End Class
End Namespace
