' Part of the stand-in for the host's Act.UI: the common base of the main window's views (the
' record detail and list views), which ActApplication.CurrentView returns.
Namespace Act.UI
    Public MustInherit Class ActView
        Inherits UserControl

        ''' <summary>Shows the records anew after they changed.</summary>
        Public Overridable Sub RefreshView()
            Refresh()
        End Sub
    End Class
End Namespace
