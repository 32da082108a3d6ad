Option Explicit On
Option Infer Off
Imports System.Windows.Forms

''' <summary>
'''  Represents the secondary contact tab item(s).
''' </summary>
Public Class ContactSecondaryTab

#Region "Members"
    Private _Tab As TabPage
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _newContactButton As Object = Nothing
    Private _promoteButton As Object
    Private _optionsButton As Object
#End Region

    ''' <summary>
    ''' Public constructor.
    ''' </summary>
    ''' <param name="Tab"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
        'find the proper page
        For i As Integer = 0 To _Tab.Controls.Count - 1
            ' Types are matched by their full name string, so no reference to the host's
            ' assemblies is needed; only that exact type matches, not a subclass.
            If _Tab.Controls.Item(i).GetType.ToString = "Act.UI.ContactViews.SecondaryContactsGridTabPage" Then
                _Page = _Tab.Controls.Item(i) : Exit For
            End If
        Next
        'find the grid and filter bar
        For i As Integer = 0 To _Page.Controls.Count - 1
            ' There is no Exit For, so when several children match, the last one found wins,
            ' including for the filter bar.
            If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
            ElseIf _Page.Controls(i).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then 'the secondary tab actually had a DockSite first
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
            ElseIf _Page.Controls(i).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                _filterBar = _Page.Controls(i)
            End If
        Next
        'have to get the buttons in the toolstrip, different from the primary tab
        If Not _filterBar Is Nothing Then
            ' Items is late bound, so this works for both a Bar and a ToolStrip.
            For i As Integer = 0 To _filterBar.Items.Count - 1
                ' Name matching ignores case, and each button accepts one name from each toolbar
                ' kind. A button stays Nothing when no name matches.
                Select Case _filterBar.Items(i).Name.ToLower
                    Case "newcontact", "newsecondarycontactbutton" : _newContactButton = _filterBar.Items(i)
                    Case "promote", "promotebutton" : _promoteButton = _filterBar.Items(i)
                    Case "item_354", "optionsbutton" : _optionsButton = _filterBar.Items(i)
                End Select
            Next
        End If
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Readonly access to the page's object.
    ''' </summary>
    Public ReadOnly Property Page() As Object
        Get
            Return _Page
        End Get
    End Property
    ''' <summary>
    ''' Readonly access to the grid object.
    ''' </summary>
    Public ReadOnly Property Grid() As Object
        Get
            Return _grid
        End Get
    End Property
    ''' <summary>
    ''' Readonly access to the filter bar object.
    ''' </summary>
    Public ReadOnly Property FilterBar() As Object
        Get
            Return _filterBar
        End Get
    End Property
    ''' <summary>
    ''' Readonly access to new contact button
    ''' </summary>
    Public ReadOnly Property NewContactButton() As Object
        Get
            Return _newContactButton
        End Get
    End Property
    ''' <summary>
    ''' Readonly access to promote button.
    ''' </summary>
    Public ReadOnly Property PromoteButton() As Object
        Get
            Return _promoteButton
        End Get
    End Property
    ''' <summary>
    ''' Readonly access to options button.
    ''' </summary>
    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property
    ''' <summary>
    ''' Accesses the context MenuItem within the tab's implicit contextmenu by text.
    ''' </summary>
    ''' <param name="Text">The text of the MenuItem to retrieve.</param>
    ''' <value>Accesses the context MenuItem within the tab's implicit contextmenu by text.</value>
    ''' <returns>The context MenuItem within the tab's implicit contextmenu.</returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            ' When no grid was found, this returns Nothing.
            If Not _grid Is Nothing Then Return GetMenuItem(_grid.ContextMenu, text)
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Hides the context MenuItem within the tab's implicit contextmenu by text.
    ''' </summary>
    ''' <param name="Text">The text of the MenuItem to hide.</param>
    ''' <remarks>This simply calls the ContextMenuItem and hides it.</remarks>
    Public Sub HideMenuItem(ByVal Text As String)
        Dim m, m2 As MenuItem
        If _grid IsNot Nothing Then
            m = GetMenuItem(_grid.ContextMenu, Text, m2)
            If Not m Is Nothing Then
                m.Visible = False
                ' m2 is only hidden when m was found.
                If Not m2 Is Nothing Then m2.Visible = False
            End If
        End If
    End Sub
#End Region

End Class
