' Stand-in for DevComponents.DotNetBar.ButtonItem: a toolbar button (a WinForms ToolStripButton).
Namespace DevComponents.DotNetBar
    Public Class ButtonItem
        Inherits BaseItem

        Private _Icon As Icon

        ''' <summary>The items of its drop-down (a sub-menu).</summary>
        Public ReadOnly Property SubItems As New SubItemsCollection(Nothing)

        Public Sub New()
            Me.New("", "")
        End Sub

        Public Sub New(ByVal name As String, ByVal text As String)
            MyBase.New(New ToolStripButton(), name, text)
        End Sub

        Public Property ButtonStyle As eButtonStyle
            Get
                Return If(ToolStripItem.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText, eButtonStyle.ImageAndText, If(ToolStripItem.DisplayStyle = ToolStripItemDisplayStyle.Text, eButtonStyle.TextOnlyAlways, eButtonStyle.Default))
            End Get
            Set(ByVal value As eButtonStyle)
                ' Default becomes image only, so a Default button with no icon shows no text here;
                ' DotNetBar shows the text when there is no image.
                ToolStripItem.DisplayStyle = If(value = eButtonStyle.ImageAndText, ToolStripItemDisplayStyle.ImageAndText, If(value = eButtonStyle.TextOnlyAlways, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image))
            End Set
        End Property

        ''' <summary>A new button with this one's name, text, tooltip, icon and style (without its handlers).</summary>
        Public Function Clone() As ButtonItem
            Return New ButtonItem(Name, Text) With {.Tooltip = Tooltip, .Icon = Icon, .ButtonStyle = ButtonStyle}
        End Function

        Public Property Icon As Icon
            Get
                Return _Icon
            End Get
            Set(ByVal value As Icon)
                _Icon = value
                ToolStripItem.Image = If(value Is Nothing, Nothing, value.ToBitmap())
            End Set
        End Property
    End Class
End Namespace
