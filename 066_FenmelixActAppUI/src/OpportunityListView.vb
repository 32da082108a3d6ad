' Wrapper for the opportunity list view. It adds access to the filter panel, found in the host
' view by the name filterArenaControl.
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports System.Windows.Forms

Public Class OpportunityListView
    Inherits Listview
    Private _ListView As Control
    Private _FilterPanel As Control

    Public Sub New(ByVal ListView As IView)
        MyBase.New(ListView)
        _ListView = ListView
    End Sub

    ''' <summary>
    ''' The panel control is cached, but each read wraps it in a new OppListViewFilterPanel, so a
    ''' button cached in one wrapper is not reused by the next.
    ''' </summary>
    Public ReadOnly Property FilterPanel() As OppListViewFilterPanel
        Get
            If _FilterPanel Is Nothing Then _FilterPanel = ACTExpo.SearchLayout.ControlByName("filterArenaControl", _ListView)
            Return New OppListViewFilterPanel(_FilterPanel)
        End Get
    End Property
End Class
