' Stand-in for the host's command bar collection (Explorer.CommandBarCollection): the menu bar
' "Connected Menus" and the toolbar of each view, by name or index.
Namespace Act.UI.Core
    Public Class CommandBarCollection
        Private ReadOnly Bars As New List(Of CommandBar)

        Public Shared ReadOnly Toolbars As String() = {"Contact Detail Toolbar", "Contact List Toolbar", "Company Detail Toolbar", "Company List Toolbar", "Group Detail Toolbar", "Group List Toolbar", "Opportunity List Toolbar", "Task List Toolbar", "CalendarToolbar"}

        Friend Sub New()
            Bars.Add(New CommandBar("Connected Menus"))
            For Each name In Toolbars
                Bars.Add(New CommandBar(name))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Bars.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As CommandBar
            Get
                Return Bars(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As CommandBar
            Get
                Return Bars.FirstOrDefault(Function(b) String.Equals(b.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class
End Namespace
