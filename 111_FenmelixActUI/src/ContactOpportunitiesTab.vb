Imports System.Windows.Forms
Imports Act.UI
Imports Act.UI.ContactViews

Public Class ContactOpportunitiesTab
    ''' <summary>
    ''' Fields other than _Tab are declared without a type, so they are Object and every member call
    ''' on them is resolved at run time.
    ''' </summary>
    Private _Tab As TabPage
    Private _Page
    Private _grid
    Private _filterBar
    Private _selectUserButton
    Private _newOppButton
    Private _optionsButton
    ''' <summary>
    ''' Wraps an existing tab page and locates its child controls by their full runtime type name,
    ''' so no compile-time reference to those control types is needed.
    ''' </summary>
    Public Sub New(ByVal oppTab As TabPage)
        Dim i, t As Integer
        _Tab = oppTab
        For i = 0 To _Tab.Controls.Count - 1
            ' Only the first matching page is kept, and the scans below expect one to have been
            ' found.
            If _Tab.Controls(i).GetType.ToString = "Act.UI.ContactViews.ContactOpportunityPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If
        Next
        ' The grid and filter bar are not searched with Exit For, so if several controls match,
        ' the last one in Controls order is kept.
        For i = 0 To _Page.Controls.Count - 1
            If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
            ElseIf _Page.Controls(i).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                For t = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(t).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                        _filterBar = _Page.Controls(i).Controls(t)
                    End If
                Next
            ElseIf _Page.Controls(i).GetType.ToString = "System.Windows.Forms.Panel" Then
                For t = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(t).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                        _filterBar = _Page.Controls(i).controls(t)
                    End If
                Next

            End If
        Next
        If Not _filterBar Is Nothing Then
            For i = 0 To _filterBar.Items.Count - 1
                With _filterBar.Items(i)
                    ' Names are compared in lower case and two spellings are accepted per button,
                    ' one ending in "item" and one in "button". Unmatched items are skipped, and
                    ' any button not found stays Nothing.
                    Select Case .Name.ToLower
                        Case "selectuseritem", "selectuserbutton"
                            _selectUserButton = _filterBar.Items(i)
                        Case "newopportunityitem", "newopportunitybutton"
                            _newOppButton = _filterBar.Items(i)
                        Case "optionsitem", "optionsbutton"
                            _optionsButton = _filterBar.Items(i)
                    End Select
                End With
            Next
        End If
    End Sub
    Public ReadOnly Property Page
        Get
            Return _Page
        End Get
    End Property
    Public ReadOnly Property Grid
        Get
            Return _grid
        End Get
    End Property
    ReadOnly Property FilterBar
        Get
            Return _filterBar
        End Get
    End Property
    ReadOnly Property SelectUserButton
        Get
            Return _selectUserButton
        End Get
    End Property
    ReadOnly Property NewOppButton
        Get
            Return _newOppButton
        End Get
    End Property
    ReadOnly Property OptionsButton
        Get
            Return _optionsButton
        End Get
    End Property
    ''' <summary>
    ''' Default indexer, so tab("Text") looks up a grid context menu item. When there is no grid,
    ''' the Get ends without Return and yields Nothing.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _grid IsNot Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property
    Public Sub HideMenuItem(ByVal Text As String)
        Dim parent As MenuItem = Nothing
        If _grid IsNot Nothing Then
            Dim item As MenuItem = GetMenuItem(_grid.ContextMenu, Text, parent)
            If item IsNot Nothing Then
                item.Visible = False
                ' If the lookup reports an enclosing item, that item is hidden too.
                If parent IsNot Nothing Then
                    parent.Visible = False
                End If
            End If
        End If
    End Sub
End Class
