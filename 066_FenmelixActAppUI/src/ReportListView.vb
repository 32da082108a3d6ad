' Wrapper for the report list view; everything it offers comes from Listview, given the same host
' view.
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports System.Windows.Forms

Public Class ReportListView
    Inherits Listview
    Private _ListView As Control

    Public Sub New(ByVal ListView As IView)
        MyBase.New(ListView)
        _ListView = ListView
    End Sub

End Class
