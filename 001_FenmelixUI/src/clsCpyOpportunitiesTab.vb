' Wraps a company opportunity tab page and finds its controls by their runtime type names, which
' are compared as strings. The constructor first finds the CompanyOpportunityPage on the tab, then
' scans that page for the grid and the filter bar, then scans the bar's items for the user, new
' opportunity and options buttons. The properties return whatever was found, or Nothing where no
' match turned up. The menu members act on the grid's context menu through GetMenuItem.
Imports Microsoft.VisualBasic
Imports System
Imports System.XML
Imports System.Windows.Forms
Imports Act.UI
Imports Act.Framework

''' <summary>
''' This class makes it easier to work with the Custom Company Opportunity Page and its children.
''' </summary>
Public Class clsCpyOpportunitiesTab

    Dim _Tab As TabPage
    ''' <summary>
    ''' These fields have no declared type, so they are Object and every member call on them is late
    ''' bound.
    ''' </summary>
    Dim _Page
    Dim _grid
    Dim _filterBar
    Dim _selectUserButton
    Dim _newOppButton
    Dim _optionsButton

    Public Sub New(ByVal oppTab As TabPage)
        _Tab = oppTab
        Dim i As Integer
        For i = 0 To _Tab.Controls.Count - 1
            ' The check is an exact full type name, so a subclass would not match; Exit For keeps
            ' the first page found.
            If _Tab.Controls(i).GetType.ToString = "Act.UI.Companies.Views.CompanyOpportunityPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If
        Next

        ' If no page matched above, _Page is still Nothing and this late-bound call throws.
        For i = 0 To _Page.Controls.Count() - 1
            If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
            ElseIf _Page.Controls(i).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                ' The filter bar is either a DotNetBar Bar inside a DockSite or a ToolStrip inside
                ' a Panel; the last match found wins.
                For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                        _filterBar = _Page.Controls(i).Controls(j)
                    End If
                Next
            ElseIf _Page.Controls(i).GetType.ToString = "System.Windows.Forms.Panel" Then
                For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                        _filterBar = _Page.Controls(i).controls(j)
                    End If
                Next
            End If
        Next
        ' Any error while reading the items is ignored, and the buttons not yet found stay
        ' Nothing.
        Try
            If Not _filterBar Is Nothing Then
                For i = 0 To _filterBar.Items.Count - 1
                    ' Names are lowercased first, and each button accepts two names, one for each
                    ' kind of bar.
                    Select Case _filterBar.Items(i).Name.ToLower
                        Case "selectuseritem", "selectuserbutton"
                            _selectUserButton = _filterBar.Items(i)
                        Case "newopportunityitem", "newopportunitybutton1"
                            _newOppButton = _filterBar.Items(i)
                        Case "optionsitem", "optionsbutton"
                            _optionsButton = _filterBar.Items(i)
                    End Select
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

#Region "Properties"
    Public ReadOnly Property Page()
        Get
            Return _Page
        End Get
    End Property
    Public ReadOnly Property Grid()
        Get
            Return _grid
        End Get
    End Property
    Public ReadOnly Property FilterBar()
        Get
            Return _filterBar
        End Get
    End Property
    Public ReadOnly Property SelectUserButton()
        Get
            Return _selectUserButton
        End Get
    End Property
    Public ReadOnly Property NewOppButton()
        Get
            Return _newOppButton
        End Get
    End Property
    Public ReadOnly Property OptionsButton()
        Get
            Return _optionsButton
        End Get
    End Property
    Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _grid IsNot Nothing Then
                Return GetMenuItem(CType(_grid.ContextMenu, Menu), text)
            Else
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        If _grid IsNot Nothing Then
            Dim relatedMenu As MenuItem = Nothing
            ' relatedMenu starts as Nothing and is hidden too if it holds a menu after the call.
            Dim treeMenu As MenuItem = GetMenuItem(CType(_grid.ContextMenu, Menu), Text, relatedMenu)
            If treeMenu IsNot Nothing Then
                treeMenu.Visible = False
                If relatedMenu IsNot Nothing Then relatedMenu.Visible = False
            End If
        End If
    End Sub

#End Region

End Class
