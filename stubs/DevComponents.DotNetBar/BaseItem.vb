' Stand-in for DevComponents.DotNetBar.BaseItem: an item of a bar, shown on it as a plain WinForms
' ToolStrip item, with the members the parts call.
Namespace DevComponents.DotNetBar
    Public Class BaseItem
        ''' <summary>The WinForms item that shows this item on its bar.</summary>
        Public ReadOnly Property ToolStripItem As ToolStripItem

        Public Property Tag As Object
        ''' <summary>The name of the group of items it belongs to (a menu's name).</summary>
        Public Property Category As String

        Public Event Click As EventHandler
        Public Event MouseDown As MouseEventHandler
        ''' <summary>Whether a line sets the item apart from the one before.</summary>
        Public Property BeginGroup As Boolean
        ''' <summary>The control that shows the item (set by whoever shows it).</summary>
        Public Property ContainerControl As Object

        Public Sub New(ByVal toolStripItem As ToolStripItem, ByVal name As String, ByVal text As String)
            Me.ToolStripItem = toolStripItem
            toolStripItem.Name = name
            toolStripItem.Text = text
            AddHandler toolStripItem.Click, Sub() RaiseClick()
        End Sub

        Public Property Name As String
            Get
                Return ToolStripItem.Name
            End Get
            Set(ByVal value As String)
                ToolStripItem.Name = value
            End Set
        End Property

        Public Property Text As String
            Get
                Return ToolStripItem.Text
            End Get
            Set(ByVal value As String)
                ToolStripItem.Text = value
            End Set
        End Property

        Public Property Tooltip As String
            Get
                Return ToolStripItem.ToolTipText
            End Get
            Set(ByVal value As String)
                ToolStripItem.ToolTipText = value
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return ToolStripItem.Available
            End Get
            Set(ByVal value As Boolean)
                ToolStripItem.Available = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return ToolStripItem.Enabled
            End Get
            Set(ByVal value As Boolean)
                ToolStripItem.Enabled = value
            End Set
        End Property

        ''' <summary>A mouse button pressed on the item where the control shows it.</summary>
        Public Sub RaiseMouseDown(ByVal container As Object, ByVal e As MouseEventArgs)
            ContainerControl = container
            RaiseEvent MouseDown(Me, e)
        End Sub

        ''' <summary>Clicks the item: raises Click here and ItemClick on its bar.</summary>
        Public Sub RaiseClick()
            RaiseEvent Click(Me, EventArgs.Empty)
            Dim bar = TryCast(ToolStripItem.Owner, Bar)
            If bar IsNot Nothing Then bar.OnItemClick(Me)
        End Sub
    End Class
End Namespace
