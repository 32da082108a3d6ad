' Stand-in for the host's Act.UI.Core.CommandBarControl: a menu or toolbar item, found by its URN,
' with sub-items. The main window (ActApplication) shows it as a real menu or toolbar item.
Namespace Act.UI.Core
    Public Class CommandBarControl
        Public Enum ItemDisplayStyle
            [Default] = 0
            ShowImageOnly = 1
            ShowCaptionAlways = 2
            TextOnlyInMenus = 3
            TextOnly = 4
            Text = TextOnly
        End Enum

        Public Property Caption As String
        Public Property ToolTip As String
        Public Property Urn As String
        Public Property Icon As Image
        Public Property DisplayStyle As ItemDisplayStyle
        Public Property BeginGroup As Boolean
        Public ReadOnly Property SubItems As New CommandBarControlCollection()

        Private _Enabled As Boolean = True
        Private _Visible As Boolean = True

        Public Sub New(ByVal caption As String, ByVal urn As String)
            Me.Caption = caption : Me.Urn = urn
            AddHandler SubItems.Changed, Sub() OnChanged()
        End Sub

        ''' <summary>Raised when the item or a sub-item changes, so that the window shows it anew.</summary>
        Public Event Changed As EventHandler

        Protected Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Property Enabled As Boolean
            Get
                Return _Enabled
            End Get
            Set(ByVal value As Boolean)
                _Enabled = value : OnChanged()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _Visible
            End Get
            Set(ByVal value As Boolean)
                _Visible = value : OnChanged()
            End Set
        End Property

        Public Sub AddSubItem(ByVal item As CommandBarControl)
            SubItems.Add(item)
        End Sub

        Public Sub RemoveSubItem(ByVal item As CommandBarControl)
            SubItems.Remove(item)
        End Sub
    End Class
End Namespace
