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
    End Class
End Namespace
