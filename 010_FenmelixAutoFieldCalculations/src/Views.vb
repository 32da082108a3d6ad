' Finds the open view for a layout type by scanning the children of the main window's MDI client
' and matching their runtime type names.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Act.Framework

Public Class Views
    ''' <summary>
    ''' Returns the first child whose full type name matches the layout's view. The opportunity
    ''' layout maps to its list view, and the others map to detail views. The result is Nothing when
    ''' there is no MDI client, no match, or another layout type.
    ''' </summary>
    Friend Shared Function GetView(vt As Act.UI.LayoutDesigner.LayoutType)
        Dim c As Control = GetTopPanel()
        If c IsNot Nothing Then
            Select Case vt
                Case Act.UI.LayoutDesigner.LayoutType.ContactLayout
                    For Each v As Object In c.Controls
                        If v.GetType.ToString = "Act.UI.ContactViews.ContactDetailView" Then
                            Return v
                        End If
                    Next
                Case Act.UI.LayoutDesigner.LayoutType.CompanyLayout
                    For Each v As Object In c.Controls
                        If v.GetType.ToString = "Act.UI.Companies.Views.CompanyDetailView" Then
                            Return v
                        End If
                    Next
                Case Act.UI.LayoutDesigner.LayoutType.GroupLayout
                    For Each v As Object In c.Controls
                        If v.GetType.ToString = "Act.UI.Groups.Views.GroupDetailView" Then
                            Return v
                        End If
                    Next
                Case Act.UI.LayoutDesigner.LayoutType.OpportunityLayout
                    For Each v As Object In c.Controls
                        If v.GetType.ToString = "Act.UI.OpportunityView.OpportunityListView" Then
                            Return v
                        End If
                    Next
            End Select
        End If
        Return Nothing
    End Function

    Private Shared Function GetTopPanel() As MdiClient
        ' Only the direct children of the application window are searched, and the first MdiClient
        ' found is used.
        For Each c As Control In Plugin.ACTAPPL.Controls
            If TypeOf (c) Is MdiClient Then
                Return c
            End If
        Next
        Return Nothing
    End Function
End Class
