' Wraps the opportunities tab of a group view. The constructor finds the tab's page, grid, filter
' bar and three filter-bar buttons once, and read-only properties expose them. Every lookup
' compares runtime type names or item names as strings and keeps the result as Object, so
' Controls, Items and ContextMenu are resolved late at run time. The indexer and HideMenuItem then
' work on the grid's context menu through GetMenuItem.
Imports Microsoft.VisualBasic
Imports System
Imports Act.UI
Imports System.Windows.Forms
Imports Act.UI.Groups

Imports Act.UI.Groups.Views

Public Class clsGroupsOpportunitiesTab

    Private _Tab As TabPage
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _selectUserButton As Object
    Private _newOppButton As Object
    Private _optionsButton As Object

#Region " Constructors "

    Public Sub New(ByVal oppTab As TabPage)
        _Tab = oppTab

        Dim i As Integer
        For i = 0 To _Tab.Controls.Count - 1
            ' Matching the full type name as a string finds the page without a compile-time type
            ' reference, and Exit For keeps only the first match.
            If _Tab.Controls(i).GetType().ToString = "Act.UI.Groups.Views.GroupOpportunityPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If
        Next

        For i = 0 To _Page.Controls.Count - 1
            If _Page.Controls(i).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
            ElseIf _Page.Controls(i).GetType().ToString = "DevComponents.DotNetBar.DockSite" Then
                Dim j As Integer
                For j = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType().ToString = "DevComponents.DotNetBar.Bar" Then
                        _filterBar = _Page.Controls(i).Controls(j)
                    End If
                Next
            ElseIf _Page.Controls(i).GetType().ToString = "System.Windows.Forms.ToolStrip" Then
                _filterBar = _Page.Controls(i)
            End If
        Next

        For i = 0 To _filterBar.Items.Count - 1
            ' Lowercasing makes matching ignore case, and each button accepts two names, so
            ' "SelectUserButton" matches "selectuserbutton".
            Select Case _filterBar.Items(i).Name.ToLower
                Case "selectuseritem", "selectuserbutton"
                    _selectUserButton = _filterBar.Items(i)
                Case "newopportunityitem", "newopportunitybutton1"
                    _newOppButton = _filterBar.Items(i)
                Case "optionsitem", "optionsbutton"
                    _optionsButton = _filterBar.Items(i)
            End Select
        Next
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property Page() As Object
        Get
            Return _Page
        End Get
    End Property

    Public ReadOnly Property Grid() As Object
        Get
            Return _grid
        End Get
    End Property

    Public ReadOnly Property FilterBar() As Object
        Get
            Return _filterBar
        End Get
    End Property

    Public ReadOnly Property SelectUserButton() As Object
        Get
            Return _selectUserButton
        End Get
    End Property

    Public ReadOnly Property NewOppButton() As Object
        Get
            Return _newOppButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property

    ''' <summary>
    ''' As the default property, an instance can be indexed by menu text; with no grid the getter
    ''' ends without a value and returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If Not _grid Is Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            Else

            End If
        End Get
    End Property

#End Region

#Region " Methods "

    Public Sub HideMenuItem(ByVal Text As String)
        Dim relatedItem As MenuItem
        If Not _grid Is Nothing Then
            ' relatedItem stays Nothing unless GetMenuItem sets it, and is hidden only then.
            Dim item As MenuItem = GetMenuItem(_grid.ContextMenu, Text, relatedItem)

            If Not item Is Nothing Then
                item.Visible = False
                If Not relatedItem Is Nothing Then
                    relatedItem.Visible = False
                End If
            End If
        End If
    End Sub

#End Region

End Class
