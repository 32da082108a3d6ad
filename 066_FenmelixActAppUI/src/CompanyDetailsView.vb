' Adds one lookup to the company details view: it finds the company picklist field controls in the
' host view. Tab and field-list access comes from DetailsView.
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports System.Windows.Forms

Public Class CompanyDetailsView
    Inherits DetailsView
    Private _CompanyDetailsView As IView

    Public Sub New(ByVal CompanyDetailsView As IView)
        MyBase.New(CompanyDetailsView)
        _CompanyDetailsView = CompanyDetailsView
    End Sub

    ''' <summary>
    ''' Searches the whole host view, not only the tab control, and matches the exact type-name
    ''' string. Nothing is stored, so each call runs a new search.
    ''' </summary>
    Public Function ListOfTextFields() As List(Of FieldControl)
        Dim myList As List(Of FieldControl) = ACTExpo.SearchLayout.FieldControlsByType("Act.UI.PickList.CompanyPickListControl", _CompanyDetailsView)

        Return myList
    End Function

End Class
