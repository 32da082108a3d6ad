' Wraps a company Activities tab and finds its inner controls by runtime type name and item name,
' so callers can reach them without compile-time references to those control libraries. The
' constructor walks the control tree once: the activities page, then its grid and filter bar, then
' the filter bar's items, storing each in a late-bound Object field. Read-only properties return
' these fields, and the menu members look up or hide entries of the grid's context menu through
' GetMenuItem.
Imports System.Windows.Forms

Imports Act
Imports Act.UI

Imports Act.UI.Companies


Public Class CpyActivitiesTab

#Region "Fields"

    Private _Tab As TabPage
    ''' <summary>
    ''' Typed as Object, so members such as Controls and Items are resolved by late binding at run
    ''' time.
    ''' </summary>
    Private _Page As Object

    Private _grid As Object

    ''' <summary>
    ''' Holds either a DotNetBar Bar or a ToolStrip, whichever the page contains; later code relies
    ''' only on both having an Items collection.
    ''' </summary>
    Private _filterBar As Object
    Private _selectTypeDropdown As Object
    Private _selectPrioritiesDropdown As Object
    Private _selectUserButton As Object
    Private _insertHistoryButton As Object
    Private _attachFileButton As Object
    Private _optionsButton As Object
    Private _dateCombo As Object


#End Region

#Region "Constructors"

    Public Sub New(ByVal Tab As TabPage)

        _Tab = Tab

        ' The tab must contain an ActivitiesTabPage; otherwise _Page stays Nothing and the next
        ' loop cannot read its Controls.
        For a As Integer = 0 To _Tab.Controls.Count - 1

            If _Tab.Controls(a).GetType().ToString = "Act.UI.Companies.Views.ActivitiesTabPage" Then

                _Page = _Tab.Controls(a)

                Exit For

            End If

        Next

        ' There is no Exit For here, so if several grids or filter bars match, the last one found
        ' in control order is kept.
        For a As Integer = 0 To _Page.Controls.Count - 1

            If _Page.Controls(a).GetType().ToString() = "C1.Win.C1FlexGrid.C1FlexGrid" Then

                _grid = _Page.Controls(a)

            Else

                If TypeOf _Page.Controls(a) Is Panel Then

                    For i As Integer = 0 To _Page.Controls(a).Controls.Count - 1

                        If _Page.Controls(a).Controls(i).GetType().ToString() = "DevComponents.DotNetBar.DockSite" Then

                            ' Inside a DockSite only the first Bar is taken.
                            For j As Integer = 0 To _Page.Controls(a).Controls(i).Controls.Count - 1

                                If _Page.Controls(a).Controls(i).Controls(j).GetType().ToString() = "DevComponents.DotNetBar.Bar" Then

                                    _filterBar = _Page.Controls(a).Controls(i).Controls(j)

                                    Exit For

                                End If

                            Next

                        Else

                            If _Page.Controls(a).Controls(i).GetType().ToString() = "System.Windows.Forms.ToolStrip" Then

                                _filterBar = _Page.Controls(a).controls(i)

                            End If

                        End If

                    Next

                End If


            End If

        Next

        ' Item names are lowercased before matching, so the comparison ignores case.
        For b As Integer = 0 To _filterBar.Items.Count - 1

            Select Case _filterBar.Items(b).Name.ToLower

                Case "selectuserbutton"

                    _selectUserButton = _filterBar.Items(b)

                Case "optionsbutton"

                    _optionsButton = _filterBar.Items(b)

                Case "datecombobox"

                    _dateCombo = _filterBar.Items(b)

                Case "typesmultiselect"

                    _selectTypeDropdown = _filterBar.Items(b)

                Case "prioritiesmultiselect"

                    _selectPrioritiesDropdown = _filterBar.Items(b)

                ' Unnamed checked combo boxes are assigned by order: with two items named
                ' ToolStripCheckedComboBox, the first fills the type dropdown and the second fills
                ' the priorities dropdown. A later item with a specific name such as
                ' typesmultiselect would overwrite the earlier assignment.
                Case "toolstripcheckedcombobox"

                    If _selectTypeDropdown Is Nothing Then

                        _selectTypeDropdown = _filterBar.Items(b)

                    Else

                        _selectPrioritiesDropdown = _filterBar.Items(b)

                    End If

            End Select

        Next

    End Sub

#End Region

#Region "Interface"

    ReadOnly Property Page() As Object
        Get
            Return _Page
        End Get
    End Property


    ReadOnly Property Grid() As Object
        Get
            Return _grid
        End Get
    End Property


    ''' <summary>
    ''' If dev conponent Bars (dotnetbar)
    ''' </summary>
    ReadOnly Property FilterBar() As Object
        Get
            Return _filterBar
        End Get
    End Property

    ReadOnly Property SelectDateDropdown() As Object
        Get
            Return _dateCombo
        End Get
    End Property

    ReadOnly Property SelectUserButton() As Object
        Get
            Return _selectUserButton
        End Get
    End Property

    ReadOnly Property SelectPriorityDropdown() As Object
        Get
            Return _selectPrioritiesDropdown
        End Get
    End Property

    ReadOnly Property SelectTypeDropdown() As Object
        Get
            Return _selectTypeDropdown
        End Get
    End Property

    ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property


    ''' <summary>
    ''' Retourne l'élément du menu trouvé par son texte (text)
    ''' </summary>
    Default ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem

        Get
            If _grid IsNot Nothing Then

                Return GetMenuItem(_grid.ContextMenu, text)

            End If
            Return Nothing
        End Get

    End Property


    ''' <summary>
    ''' Cache les éléments du menu
    ''' </summary>
    ''' <param name="Text">Le texte de l'élément</param>
    Public Sub HideMenuItem(ByVal Text As String)

        Dim myMenuItemParent As MenuItem = Nothing

        ' Does nothing when no grid was found or no item matches the text.
        If _grid IsNot Nothing Then

            Dim myMenuItem As MenuItem = GetMenuItem(_grid.ContextMenu, Text, myMenuItemParent)

            If (Not myMenuItem Is Nothing) Then

                myMenuItem.Visible = False

                ' When the lookup leaves a parent in myMenuItemParent, that parent is hidden too,
                ' so its whole submenu disappears along with the item.
                If Not myMenuItemParent Is Nothing Then
                    myMenuItemParent.Visible = False
                End If

            End If

        End If

    End Sub


#End Region

End Class
