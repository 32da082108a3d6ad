' Stand-in for the host's Act.UI.ActivityViews.TaskView: the task list view, whose page
' (TaskViewActivityTabPage) holds its grid and filter panel, below the view's toolbar.
Namespace Act.UI.ActivityViews
    Public Class TaskView
        Inherits ActView
        Implements ITaskView

        Public Sub New()
            Dock = DockStyle.Fill
            Controls.Add(New TaskViewActivityTabPage())
            ' The view's toolbar ("Task List Toolbar") above the page; a click on one of its buttons runs
            ' the command registered under the button's name.
            Dim toolbar As New DevComponents.DotNetBar.Bar With {.Name = "Task List Toolbar"}
            AddHandler toolbar.ItemClick, Sub(item, e) ActApplication.Instance?.RunCommand(CType(item, DevComponents.DotNetBar.BaseItem).Name)
            Dim dockSite As New DevComponents.DotNetBar.DockSite With {.Name = "barTopDockSite", .Dock = DockStyle.Top, .Height = 28}
            dockSite.Controls.Add(toolbar)
            Controls.Add(dockSite)
            ' The grid's right-click menu clears the activity of the current row, or the selected ones.
            Grid.ContextMenu = New ContextMenu({New MenuItem("Clear Activity...", Sub() If Grid.CurrentRow IsNot Nothing Then ActApplication.Instance.UIActivityManager.ClearActivity(CType(CType(Grid.CurrentRow, C1.Win.C1FlexGrid.Row).DataSource, Act.Framework.Activities.Activity))),
                                                New MenuItem("Clear Multiple Activities...", Sub() ActApplication.Instance.UIActivityManager.ClearActivities(GetSelectedActivities()))})
        End Sub

        Private ReadOnly Property Grid As Act.Shared.Windows.Forms.ActFlexGrid
            Get
                Return CType(Controls(0).Controls("grid"), Act.Shared.Windows.Forms.ActFlexGrid)
            End Get
        End Property

        ''' <summary>Shows the activities in the grid, a row each (start, type, regarding).</summary>
        Friend Sub ShowActivities(ByVal list As IEnumerable(Of Act.Framework.Activities.Activity))
            If Grid.Columns.Count = 0 Then
                For Each c In {"StartTime:Date", "Regarding:Regarding"}
                    Grid.Columns.Add(c.Split(":"c)(0), c.Split(":"c)(1))
                Next
            End If
            Grid.DataSource = list.ToList()
        End Sub

        ''' <summary>The activities of the selected rows, in the grid's order.</summary>
        Public Function GetSelectedActivities() As Act.Framework.Activities.Activity()
            Return Grid.SelectedRows.Cast(Of C1.Win.C1FlexGrid.Row)().OrderBy(Function(r) r.Index).Select(Function(r) CType(r.DataSource, Act.Framework.Activities.Activity)).ToArray()
        End Function
    End Class
End Namespace
