' Stand-in for the host's opportunity detail view (Act.UI.OpportunityView), whose layout holds the
' status group and the process and stage boxes.
Namespace Act.UI.OpportunityView
    Public Class OpportunityDetailView
        Inherits DetailView
        Implements IOpportunityView

        Public Overrides ReadOnly Property RecordType As String = "Opportunity"

        Public Sub New()
            ' The layout's status field: the group of the four status options.
            PanelDetail.Controls.Add(New Act.Framework.ComponentModel.StatusGroup With {.Location = New Point(8, 8)})
            ' Its process and stage boxes.
            For Each kind In {"Process", "Stage"}
                PanelDetail.Controls.Add(New Designer.Controls.Label With {.Text = kind, .Location = New Point(8, If(kind = "Process", 120, 148)), .Width = 110})
                PanelDetail.Controls.Add(New OpportunityListControl(kind) With {.Location = New Point(124, If(kind = "Process", 118, 146)), .Width = 240})
            Next
        End Sub
    End Class
End Namespace
