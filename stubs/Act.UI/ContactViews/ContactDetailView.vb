' Stand-in for the host's Act.UI.ContactViews.ContactDetailView: the contact detail view.
Namespace Act.UI.ContactViews
    Public Class ContactDetailView
        Inherits DetailView
        Implements IContactDetailView

        Public Overrides ReadOnly Property RecordType As String = "Contact"

        Private ReadOnly CountLabel As New DevComponents.DotNetBar.LabelItem("CONTACT_COUNT", "")

        ''' <summary>The contact navigator on the view's toolbar: First, Previous, "n of m", Next and
        ''' Last step through the current contact list.</summary>
        Public Sub New()
            Dim bar = CType(Controls("barTopDockSite").Controls(0), DevComponents.DotNetBar.Bar)
            For Each nav In {"start:First Contact:0", "backward:Previous Contact:-1", "", "forward:Next Contact:1", "end:Last Contact:2"}
                If nav = "" Then
                    bar.Items.Add(CountLabel)
                    Continue For
                End If
                Dim parts = nav.Split(":"c)
                Dim button As New DevComponents.DotNetBar.ButtonItem("act-ui://com.act/custom/contactnav/" & parts(0), "") With {.Tooltip = parts(1)}
                Dim move = CInt(parts(2))
                AddHandler button.Click, Sub() Navigate(move)
                bar.Items.Add(button)
            Next
            AddHandler VisibleChanged, Sub() UpdateCount()
        End Sub

        ''' <summary>Moves to the first (0), previous (-1), next (1) or last (2) contact of the list.</summary>
        Private Sub Navigate(ByVal move As Integer)
            Dim state = ActApplication.Instance.ApplicationState
            Dim list = state.CurrentContactList
            If list Is Nothing OrElse list.Count = 0 Then Return
            Dim pos = list.IndexOf(state.CurrentContact)
            pos = If(move = 0, 0, If(move = 2, list.Count - 1, Math.Max(0, Math.Min(list.Count - 1, pos + move))))
            state.CurrentContact = list(pos)
            UpdateCount()
        End Sub

        Private Sub UpdateCount()
            Dim state = ActApplication.Instance?.ApplicationState
            If state?.CurrentContactList Is Nothing Then Return
            CountLabel.Text = String.Format("{0} of {1}", state.CurrentContactList.IndexOf(state.CurrentContact) + 1, state.CurrentContactList.Count)
        End Sub
    End Class
End Namespace
