Imports Act.UI
Imports Fenmelix.ACTExpo

''' <summary>
''' Wraps a host list view (contacts, opportunities, tasks, reports...): its grids, each with the
''' tool strip of the container that holds it, named after the view's type (ContactListView,
''' TaskView...).
''' </summary>
Public Class Listview
    Private _ListView As Control
    Private _Grid As Act.Shared.Windows.Forms.ActFlexGrid

    Public Sub New(ByVal ListView As IView)
        _ListView = ListView
    End Sub

    ''' <summary>The view's first grid, kept once found.</summary>
    Public ReadOnly Property ActFlexGrid() As Act.Shared.Windows.Forms.ActFlexGrid
        Get
            If _Grid Is Nothing Then _Grid = ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", _ListView)
            Return _Grid
        End Get
    End Property

    Public Function GridToolStripPairs() As List(Of GridToolStripPair)
        Dim RetList As New List(Of GridToolStripPair)
        Dim Grids As List(Of Object) = ACTExpo.SearchLayout.ControlsByType("Act.Shared.Windows.Forms.ActFlexGrid", _ListView)

        If Grids IsNot Nothing Then
            For Each TheGrid As Control In Grids
                RetList.Add(New GridToolStripPair(_ListView.GetType.Name, TheGrid, ACTExpo.SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", TheGrid.Parent)))
            Next
        End If
        Return RetList
    End Function
End Class
