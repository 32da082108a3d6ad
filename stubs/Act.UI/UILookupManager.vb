' Stand-in for the host's Act.UI UILookupManager (ActApplication.UILookupManager): the host's Lookup
' windows.
Namespace Act.UI
    Public Class UILookupManager
        Private ReadOnly App As ActApplication

        Friend Sub New(ByVal app As ActApplication)
            Me.App = app
        End Sub

        ''' <summary>Opens the Lookup window of the field.</summary>
        Public Sub ShowLookup(ByVal field As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
            Using dialog As New Lookups.LookupByEntityDialog(App, CType(field, Act.Framework.ComponentModel.DBFieldDescriptor))
                dialog.ShowDialog(App)
            End Using
        End Sub
    End Class
End Namespace
