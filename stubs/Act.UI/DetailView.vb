' Part of the stand-in for the host's Act.UI: the common base of the record detail views (contact,
' company, group, opportunity). The top panel "PanelDetail" holds the record's layout, where the
' host places layout controls; "Tabs" holds the view's tabs.
Namespace Act.UI
    Public MustInherit Class DetailView
        Inherits ActView

        Public ReadOnly Property PanelDetail As New Panel With {.Name = "PanelDetail", .Dock = DockStyle.Fill, .AutoScroll = True}
        Public ReadOnly Property Tabs As New TabControl With {.Name = "Tabs", .Dock = DockStyle.Bottom, .Height = 160}

        ''' <summary>The record type the layout shows: "Contact", "Company", "Group" or "Opportunity".</summary>
        Public MustOverride ReadOnly Property RecordType As String

        Protected Sub New()
            Dock = DockStyle.Fill
            Controls.Add(PanelDetail)
            Controls.Add(Tabs)
            Tabs.TabPages.Add(New TabPage("Notes") With {.Name = "notestab"})
            Tabs.TabPages.Add(New TabPage("History") With {.Name = "historytab"})
        End Sub

        ''' <summary>Places a layout control below those already there.</summary>
        Public Sub PlaceLayoutControl(ByVal control As Control)
            Dim bottom = PanelDetail.Controls.Cast(Of Control)().Select(Function(c) c.Bottom).DefaultIfEmpty(0).Max()
            If control.Width < 40 Then control.Width = 200
            control.Location = New Point(8, bottom + 8)
            PanelDetail.Controls.Add(control)
        End Sub
    End Class
End Namespace
