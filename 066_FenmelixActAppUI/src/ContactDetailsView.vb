' Wrapper for the contact details view. All tab and field lookups come from DetailsView, which
' receives the same host view.
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports System.Windows.Forms

Public Class ContactDetailsView
    Inherits DetailsView
    Private _ContactDetailsView As IView
    Private _Tabs As TabControl
    Private _PanelDetail As Panel

    Public Sub New(ByVal ContactDetailsView As IView)
        MyBase.New(ContactDetailsView)
        _ContactDetailsView = ContactDetailsView
    End Sub

End Class
