' Stand-in for the host's opportunity list view (Act.UI.OpportunityView), which the host names by
' its interface IOpportunityView.
Namespace Act.UI.OpportunityView
    Public Class OpportunityListView
        Inherits RecordListView
        Implements IOpportunityView

        Public Overrides ReadOnly Property RecordType As String = "Opportunity"
        ''' <summary>The filter area above the list, with its button that picks the users whose opportunities show.</summary>
        Private WithEvents FilterArena As New FilterArenaControl
        Private _list As IEnumerable(Of Act.Framework.MutableEntities.MutableEntity) = {}

        Public Sub New()
            Grid.Name = "oppGrid"
            Controls.Add(FilterArena)
            ' The filter area's title above it.
            Controls.Add(New Label With {.Name = "lblFilterHeader", .Text = "Filters", .Dock = DockStyle.Top, .Height = 25})
        End Sub

        ''' <summary>Shows the opportunities of the list that pass the filter area's values.</summary>
        Public Overrides Sub ShowList(ByVal list As IEnumerable(Of Act.Framework.MutableEntities.MutableEntity))
            _list = list
            MyBase.ShowList(list.Where(AddressOf FilterArena.Matches).ToList())
        End Sub

        Private Sub FilterArena_FilterChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FilterArena.FilterChanged
            ShowList(_list)
        End Sub
    End Class
End Namespace
