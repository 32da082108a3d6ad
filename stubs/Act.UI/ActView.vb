' Part of the stand-in for the host's Act.UI: the common base of the main window's views (the
' record detail and list views), which ActApplication.CurrentView returns.
Namespace Act.UI
    Public MustInherit Class ActView
        Inherits UserControl
        Implements IView

        Protected Sub New()
            Name = Me.GetType().Name
        End Sub

        ''' <summary>The view's title, from its type's name: ContactDetailView is "Contact Detail".</summary>
        Public ReadOnly Property InterfaceDisplayName As String Implements IView.InterfaceDisplayName
            Get
                Return System.Text.RegularExpressions.Regex.Replace(Name.Substring(0, Name.Length - 4), "(?<=[a-z])(?=[A-Z])", " ")
            End Get
        End Property

        ''' <summary>Shows the records anew after they changed.</summary>
        Public Overridable Sub RefreshView()
            Refresh()
        End Sub
    End Class
End Namespace
