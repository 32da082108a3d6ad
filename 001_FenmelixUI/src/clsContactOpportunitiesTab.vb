' Finds the opportunity page inside a contact opportunities tab, then the grid, toolbar and three
' toolbar buttons within it, and exposes them through read-only properties. Controls are matched
' by their runtime type name strings, and buttons by their item names. All lookups happen once, in
' the constructor, so a property returns Nothing for any control that was missing then. The fields
' are typed Object so that members such as Items and ContextMenu are called late-bound, without
' compile-time references to the grid or toolbar libraries.
Imports System.Windows.Forms
Imports Act.UI
Imports Act.UI.Core
Imports Act.UI.ContactViews

Public Class clsContactOpportunitiesTab

#Region "Fields"
    Private _Tab As TabPage
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _selectUserButton As Object
    Private _newOppButton As Object
    Private _optionsButton As Object
#End Region

#Region "Constructors"
    Public Sub New(ByVal oppTab As TabPage)
        _Tab = oppTab

        'Get a reference to the page
        Dim i As Integer
        For i = 0 To _Tab.Controls.Count - 1
            ' Exit For keeps only the first control whose type name matches.
            If _Tab.Controls(i).GetType.ToString = "Act.UI.ContactViews.ContactOpportunityPage" Then _Page = _Tab.Controls(i) : Exit For
        Next

        'Get references to the grid and to the toolbar that contains the buttons
        If _Page Is Nothing Then Exit Sub
        For i = 0 To _Page.Controls.Count - 1

            'Check if this is the grid
            If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
                'Check if this is the Filter Bar
            ElseIf _Page.Controls(i).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType.ToString = "DevComponents.DotNetBar.Bar" Then _filterBar = _Page.Controls(i).Controls(j)

                Next
            ElseIf _Page.Controls(i).GetType.ToString = "System.Windows.Forms.Panel" Then
                For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType.ToString = "System.Windows.Forms.ToolStrip" Then _filterBar = _Page.Controls(i).controls(j)

                Next
            End If
        Next

        If Not _filterBar Is Nothing Then
            For n As Integer = 0 To _filterBar.Items.Count - 1
                ' Names are lowercased so the match ignores case, and each button accepts either
                ' an "item" or a "button" suffix; for example, "SelectUserButton" becomes
                ' "selectuserbutton" and fills _selectUserButton.
                Dim tag = _filterBar.Items(n).Name.ToLower
                If tag = "selectuseritem" OrElse tag = "selectuserbutton" Then
                    _selectUserButton = _filterBar.Items(n)
                ElseIf tag = "newopportunityitem" OrElse tag = "newopportunitybutton" Then
                    _newOppButton = _filterBar.Items(n)
                ElseIf tag = "optionsitem" OrElse tag = "optionsbutton" Then
                    _optionsButton = _filterBar.Items(n)
                End If
            Next

        End If


    End Sub
#End Region

#Region "Properties"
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

    Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            ' With no grid, the getter falls through and returns Nothing.
            If Not _grid Is Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            Else
            End If
        End Get
    End Property

#End Region

#Region "Methods"

    Public Sub HideMenuItem(ByVal Text As String)
        Dim objMenuItem, objParentMenuItem As MenuItem
        If Not _grid Is Nothing Then
            objMenuItem = GetMenuItem(_grid.ContextMenu, Text, objParentMenuItem)

            ' Nothing is hidden unless the text matched an item.
            If Not objMenuItem Is Nothing Then
                objMenuItem.Visible = False
                ' Hiding a non-Nothing parent also hides every other entry beneath it.
                If Not objParentMenuItem Is Nothing Then objParentMenuItem.Visible = False
            End If
        End If
    End Sub

#End Region

End Class
