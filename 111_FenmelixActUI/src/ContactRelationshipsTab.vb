' Wraps a contact relationships tab by finding its association grid page, the C1FlexGrid inside
' that page's split container, and its ToolStrip. It then exposes these and three named toolbar
' buttons through read-only properties. All lookup happens once in the constructor by comparing
' runtime type names as strings, so the properties return only what was found then, or Nothing.
Imports System.Windows.Forms
Imports System.Drawing.Text

Public Class ContactRelationshipsTab

    Private _Tab As TabPage
    ''' <summary>
    ''' These untyped fields are late-bound Object values, so members such as Controls and Items are
    ''' resolved at run time.
    ''' </summary>
    Private _Page
    Private _grid
    Private _filterBar 
    Private _relatecontactButton = Nothing
    Private _editrelationshipButton
    Private _optionsButton

    Public Sub New(Tab As TabPage)
        _Tab = Tab

        ' Only the first matching control is kept, because the loop exits on it.
        For i As Integer = 0 To _Tab.Controls.Count - 1
            If _Tab.Controls(i).GetType().ToString() = "Act.UI.TabPage.AssociationGridTabPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If
        Next

        For i As Integer = 0 To _Page.Controls.Count - 1
            If _Page.Controls(i).GetType().ToString() = "System.Windows.Forms.SplitContainer" Then
                For ii As Integer = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(ii).GetType().ToString() = "System.Windows.Forms.SplitterPanel" Then
                        ' There is no Exit here, so if several panels hold a C1FlexGrid, the last
                        ' one found is stored.
                        For jj As Integer = 0 To _Page.Controls(i).Controls(ii).Controls.Count - 1
                            If _Page.Controls(i).Controls(ii).Controls(jj).GetType().ToString() = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                                _grid = _Page.Controls(i).Controls(ii).Controls(jj)
                            End If
                        Next
                    End If
                Next
            ElseIf _Page.Controls(i).GetType().ToString() = "System.Windows.Forms.ToolStrip" Then
                ' A later ToolStrip likewise replaces an earlier one.
                _filterBar = _Page.Controls(i)
            End If
        Next

        If _filterBar IsNot Nothing Then
            For i As Integer = 0 To _filterBar.Items.Count - 1
                ' Names are lowered before comparison, so the case of item names does not matter.
                ' A button with no matching item leaves its field as Nothing.
                Select Case _filterBar.Items(i).Name.ToLower()
                    Case "newrelationshipbutton"
                        _relatecontactButton = _filterBar.Items(i)
                    Case "editrelationshipbutton"
                        _editrelationshipButton = _filterBar.Items(i)
                    Case "optionsbutton"
                        _optionsButton = _filterBar.Items(i)
                End Select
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

    Public Overloads readonly property FilterBar
    Get
        return _filterBar
    End Get
    End Property

    Public ReadOnly Property RelateContactButton()
        Get
            Return _relatecontactButton
        End Get
    End Property

    Public ReadOnly Property EditRelationshipButton
        Get
            Return _editrelationshipButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton
        Get
            Return _optionsButton
        End Get
    End Property

    ''' <summary>
    ''' This is the default property, so indexing an instance by text returns the matching context
    ''' menu item, or Nothing when no grid was found.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(text As String) As System.Windows.Forms.MenuItem
        Get
            If _grid IsNot Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub HideMenuItem(Text As String)
        If _grid IsNot Nothing Then
            Dim topLevelMI As MenuItem = Nothing
            ' If a child item is found and topLevelMI is not Nothing afterwards, that top-level
            ' item is hidden too.
            Dim childMI As MenuItem = GetMenuItem(_grid.ContextMenu, Text, topLevelMI)
            If childMI IsNot Nothing Then
                childMI.Visible = False
                If topLevelMI IsNot Nothing Then
                    topLevelMI.Visible = False
                End If
            End If
        End If
    End Sub

End Class
