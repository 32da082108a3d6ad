' Stand-in for the host's opportunity detail view (Act.UI.OpportunityView), whose layout holds the
' status group.
Namespace Act.UI.OpportunityView
    Public Class OpportunityDetailView
        Inherits DetailView
        Implements IOpportunityView

        Public Overrides ReadOnly Property RecordType As String = "Opportunity"

        Public Sub New()
            ' The layout's status field: the group of the four status options.
            PanelDetail.Controls.Add(New Act.Framework.ComponentModel.StatusGroup With {.Location = New Point(8, 8)})
        End Sub
    End Class
End Namespace
