' Stand-in for the host's layout manager (ActApplication.UILayoutDesignerManager): the layout each
' detail view shows.
Namespace Act.UI.LayoutDesigner
    Public Class UILayoutDesignerManager
        Private ReadOnly App As ActApplication

        Friend Sub New(ByVal app As ActApplication)
            Me.App = app
        End Sub

        ''' <summary>The layout the detail view of the record type shows.</summary>
        Public Function GetCurrentLayout(ByVal type As LayoutType) As LayoutFileInfo
            Dim view = App.DetailViews({"", "Contact", "Group", "Company", "Opportunity"}(type))
            Return New LayoutFileInfo(type, view.LayoutName)
        End Function

        ''' <summary>The layouts of the record type: the view's own and those the database's data file
        ''' lists (Layouts/Layout, by Type and Name).</summary>
        Public Function GetAvailableLayouts(ByVal type As LayoutType) As LayoutFileInfo()
            Dim kind = {"", "Contact", "Group", "Company", "Opportunity"}(type)
            Dim names As New List(Of String) From {kind & " Layout"}
            If App.PADFileToOpen IsNot Nothing Then
                names.AddRange(From l In System.Xml.Linq.XDocument.Load(App.PADFileToOpen).Root.Elements("Layouts").Elements("Layout") Where l.Attribute("Type").Value = kind Select l.Attribute("Name").Value)
            End If
            Return names.Distinct().Select(Function(n) New LayoutFileInfo(type, n)).ToArray()
        End Function

        ''' <summary>Shows the layout in the detail view of its record type.</summary>
        Public Sub SetCurrentLayout(ByVal layout As LayoutFileInfo)
            App.DetailViews({"", "Contact", "Group", "Company", "Opportunity"}(layout.layoutType)).ShowLayout(layout.layoutName)
            App.ApplicationState.OnLayoutLoaded(layout)
        End Sub
    End Class
End Namespace
