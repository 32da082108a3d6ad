' Stand-in for the host's Act.UI.ActivityViews.TaskViewActivityTabPage: the page of the task list
' view holding its grid and its filter panel "filterPanel". In the panel, the filter bar "bar1" (in
' the dock site "barTopDockSite") holds the date, type and priority filters, the button
' "selectUserButton" that picks whose tasks show and the options menu; later host versions show
' that button on a tool strip of the panel.
Namespace Act.UI.ActivityViews
    Public Class TaskViewActivityTabPage
        Inherits UserControl

        Public Sub New()
            Dock = DockStyle.Fill
            Controls.Add(New Act.Shared.Windows.Forms.ActFlexGrid With {.Name = "grid", .Dock = DockStyle.Fill, .ReadOnly = True, .SelectionMode = DataGridViewSelectionMode.FullRowSelect})
            Dim filterPanel As New Panel With {.Name = "filterPanel", .Dock = DockStyle.Top, .Height = 56}
            Dim bar As New DevComponents.DotNetBar.Bar With {.Name = "bar1"}
            For Each kind In {"dateComboBox", "typesMultiSelect", "prioritiesMultiSelect"}
                bar.Items.Add(New DevComponents.DotNetBar.ControlContainerItem(kind, New ComboBox With {.Name = kind}))
            Next
            bar.Items.Add(New DevComponents.DotNetBar.ButtonItem("selectUserButton", "Select Users..."))
            bar.Items.Add(New DevComponents.DotNetBar.ButtonItem("optionsMenu", "Options"))
            Dim dockSite As New DevComponents.DotNetBar.DockSite With {.Name = "barTopDockSite", .Dock = DockStyle.Top, .Height = 28}
            dockSite.Controls.Add(bar)
            filterPanel.Controls.Add(dockSite)
            Dim strip As New ToolStrip With {.Name = "filterToolStrip", .Dock = DockStyle.Bottom}
            strip.Items.Add(New ToolStripButton("Select Users...") With {.Name = "selectUserButton"})
            filterPanel.Controls.Add(strip)
            Controls.Add(filterPanel)
        End Sub
    End Class
End Namespace
