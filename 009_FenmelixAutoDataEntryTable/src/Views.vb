' Finds open views inside the application's MDI client area. GetTopPanel returns the first
' MdiClient among the application's top-level controls. GetView then returns the first child of
' that client whose full type name matches the view for the requested layout type, or Nothing when
' none matches.
Imports Act.UI
Public Class Views
    Friend Shared Function GetView(ByVal vt As Act.UI.LayoutDesigner.LayoutType)
        Dim TopControl As MdiClient = GetTopPanel()
        If TopControl IsNot Nothing Then
            ' Layout types are compared by number: 1 is contact detail, 2 group detail, 3 company
            ' detail and 4 opportunity list; any other value returns Nothing.
            Select Case vt
                Case 1
                    For Each ctl As Object In TopControl.Controls
                        ' The full type name must match exactly, so a subclass of this view is not
                        ' found.
                        If ctl.GetType.ToString = "Act.UI.ContactViews.ContactDetailView" Then
                            Return ctl
                        End If
                    Next
                Case 3
                    For Each ctl As Object In TopControl.Controls
                        If ctl.GetType.ToString = "Act.UI.Companies.Views.CompanyDetailView" Then
                            Return ctl
                        End If
                    Next
                Case 2
                    For Each ctl As Object In TopControl.Controls
                        If ctl.GetType.ToString = "Act.UI.Groups.Views.GroupDetailView" Then
                            Return ctl
                        End If
                    Next
                Case 4
                    For Each ctl As Object In TopControl.Controls
                        If ctl.GetType.ToString = "Act.UI.OpportunityView.OpportunityListView" Then
                            Return ctl
                        End If
                    Next
            End Select
        End If
        Return Nothing
    End Function
    Private Shared Function GetTopPanel() As MdiClient
        ' Nothing is returned when the application has no MdiClient, and GetView then returns
        ' Nothing too.
        For Each ctl As Control In Plugin.ACTAPPL.Controls
            If TypeOf ctl Is MdiClient Then
                Return ctl
            End If
        Next
        Return Nothing
    End Function
End Class
