' Wrapper for the group details view. Besides DetailsView's lookups, it offers ListOfTextFields,
' which searches the whole host view for group picklist controls afresh on each call.
Imports Act.UI
Imports Act.Framework
Imports Fenmelix.ACTExpo

Public Class GroupDetailsView
    Inherits DetailsView
    Private _GroupDetailsView As IView

    Public Sub New(ByVal GroupDetailsView As IView)
        MyBase.New(GroupDetailsView)
        _GroupDetailsView = GroupDetailsView
    End Sub
    Public Function ListOfTextFields() As List(Of FieldControl)
        Return ACTExpo.SearchLayout.FieldControlsByType("Act.UI.PickList.GroupPickListControl", _GroupDetailsView)
    End Function

End Class
