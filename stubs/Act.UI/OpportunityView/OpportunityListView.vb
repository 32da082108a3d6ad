' Stand-in for the host's opportunity list view (Act.UI.OpportunityView), which the host names by
' its interface IOpportunityView.
Namespace Act.UI.OpportunityView
    Public Class OpportunityListView
        Inherits RecordListView
        Implements IOpportunityView

        Public Overrides ReadOnly Property RecordType As String = "Opportunity"

        Public Sub New()
            ' The filter area above the list, with its button that picks the users whose opportunities show.
            Dim filterArena As New Panel With {.Name = "filterArenaControl", .Dock = DockStyle.Top, .Height = 30}
            filterArena.Controls.Add(New Button With {.Name = "selectUserButton", .Text = "Select Users...", .Location = New Point(4, 4), .AutoSize = True})
            Controls.Add(filterArena)
        End Sub
    End Class
End Namespace
