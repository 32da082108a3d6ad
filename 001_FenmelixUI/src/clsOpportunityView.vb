Imports System.Windows.Forms

Public Class clsOpportunityView
	''' <summary>
	''' Held only so the constructor can walk the application's top-level controls; no other member
	''' reads it.
	''' </summary>
	Private _ACTAPP As Act.UI.ActApplication
    ''' <summary>
    ''' Object fields are used late-bound, so members such as Controls and Items resolve at run
    ''' time, and a missing member fails only when it is reached.
    ''' </summary>
    Private _View As Object
    Private _Grid As Object
    Private _FilterArea As Control
    Private _topViewBar As Act.UI.Core.ViewBar
    Private _optionBar As Object
    ''' <summary>
    ''' Locates the opportunity list view and the top view bar among the application's controls,
    ''' then finds the filter area, grid and option bar inside that view; any part not found stays
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP
        Dim i, o As Integer
        For i = 0 To _ACTAPP.Controls.Count - 1
            If TypeOf _ACTAPP.Controls(i) Is Panel Then
                If _ACTAPP.Controls(i).Name.ToLower = "" Then
                    For o = 0 To _ACTAPP.Controls(i).Controls.Count - 1
                        ' The type is matched by its full name as a string. Exit For leaves only
                        ' the inner loop, so the outer loop still goes on to find the view bar.
                        If _ACTAPP.Controls(i).Controls(o).GetType.ToString = "Act.UI.OpportunityView.OpportunityListView" Then
                            _View = _ACTAPP.Controls(i).Controls(o)
                            Exit For
                        End If
                    Next
                End If
            ElseIf TypeOf _ACTAPP.Controls(i) Is Act.UI.Core.ViewBar Then
                ' No Exit is taken here, so if several view bars exist the last one in control
                ' order is kept.
                _topViewBar = _ACTAPP.Controls(i)
            End If
        Next

        For i = 0 To _View.Controls.Count() - 1
            ' Names are lowercased before comparison, so matching ignores the case of the control
            ' name.
            If _View.Controls(i).Name.ToLower = "paneltop" Then
                For o = 0 To _View.Controls(i).Controls.Count() - 1
                    ' No Exit For, so when more than one child matches this type name, the last
                    ' match becomes the filter area.
                    If _View.Controls(i).Controls(o).GetType.ToString.ToLower = "act.ui.opportunityview.filterarenacontrol" Then
                        _FilterArea = _View.Controls(i).Controls(o)
                    End If
                Next
            Else
                ' Either of two grid type names is accepted. Continue For then skips the dock-site
                ' name check for this control.
                If _View.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" OrElse _View.Controls(i).GetType.ToString.ToLower = "act.shared.windows.forms.actflexgrid" Then
                    _Grid = _View.Controls(i)
                    Continue For
                End If
                If _View.Controls(i).Name.ToLower = "bartopdocksite" Then
                    For o = 0 To _View.Controls(i).Controls.Count() - 1
                        ' Inside the top dock site, only a bar of this exact type whose name is
                        ' "filterbar" becomes the option bar.
                        If _View.Controls(i).Controls(o).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                            If _View.Controls(i).Controls(o).Name.ToLower = "filterbar" Then
                                _optionBar = _View.Controls(i).Controls(o)
                            End If
                        End If
                    Next
                End If
            End If

        Next
    End Sub
    Public ReadOnly Property View() As Object
        Get
            Return _View
        End Get
    End Property
    Public ReadOnly Property Grid() As Object
        Get
            Return _Grid
        End Get
    End Property
    ''' <summary>
    ''' Default property, so callers can write view("text") to get an item from the grid's context
    ''' menu; the lookup itself is done by modGeneral.GetMenuItem.
    ''' </summary>
    Default Public Overloads ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _Grid IsNot Nothing Then
                Return modGeneral.GetMenuItem(_Grid.ContextMenu, text)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Sub HideMenuItem(ByVal Text As String)
        If _Grid IsNot Nothing Then
            Dim i As MenuItem = Nothing
            ' i starts as Nothing and goes in as the third argument; if it is not Nothing after
            ' the call, it is hidden along with the found item.
            Dim o As MenuItem = modGeneral.GetMenuItem(_Grid.ContextMenu, Text, i)
            If Not (o Is Nothing) Then
                o.Visible = False
                If Not i Is Nothing Then
                    i.Visible = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each read builds a new wrapper that scans the filter area again. Nothing when no filter
    ''' area was found.
    ''' </summary>
    Public ReadOnly Property FilterBar() As clsOpportunityFilterBar
        Get
            If _FilterArea Is Nothing Then
                Return Nothing
            End If
            Return New clsOpportunityFilterBar(_FilterArea)
        End Get
    End Property
    Public ReadOnly Property OptionBar() As clsOpportunityOptionBar
        Get
            ' A wrapper is built even when no option bar was found; its OptionsButton is then
            ' Nothing.
            Return New clsOpportunityOptionBar(_optionBar)
        End Get
    End Property

    
    Public ReadOnly Property TopViewBar() As clsTopViewBar
        Get
            ' The stored view bar is passed as is, including Nothing when none was found, and a
            ' new wrapper is made on each read.
            Return New clsTopViewBar(_topViewBar)
        End Get
    End Property
End Class
Public Class clsOpportunityOptionBar
    Private _Bar As Object
    Private _optionsButton As Object
    ''' <summary>
    ''' Scans the bar's items and keeps a button item whose lowercased name is "optionsitem"; with
    ''' several such items the last one wins.
    ''' </summary>
    Public Sub New(ByVal bar As Object)
        _Bar = bar
        If _Bar IsNot Nothing Then
            Dim i As Integer
            For i = 0 To _Bar.Items.Count - 1
                If _Bar.Items(i).GetType.ToString = "DevComponents.DotNetBar.ButtonItem" Then
                    Select Case _Bar.Items(i).Name.ToLower()
                        Case Is = "optionsitem"
                            _optionsButton = _Bar.Items(i)
                    End Select
                End If
            Next
        End If
    End Sub
    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property
End Class
Public Class clsOpportunityFilterBar
    Private _ResetButton As Button
    Private _SelectUserButton As Button
    Private _amountGroup As GroupBox
    Private _probabilityGroup As GroupBox
    Private _processGroup As GroupBox
    Private _statusCombo As Object
    Private _dateCombo As ComboBox
    ''' <summary>
    ''' Sorts each direct child of the filter area first by type, then by lowercased name, into one
    ''' of seven fields. Children that match neither test are ignored, and fields with no match stay
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal fa As Control)
        For i = 0 To fa.Controls.Count - 1
            If TypeOf fa.Controls(i) Is ComboBox Then
                Dim w As String = fa.Controls(i).Name.ToLower()
                Select Case w
                    Case Is = "datecombo"
                        _dateCombo = fa.Controls(i)
                End Select
            ElseIf TypeOf fa.Controls(i) Is GroupBox Then
                Dim w As String = fa.Controls(i).Name.ToLower()
                Select Case w
                    Case Is = "amountgroup"
                        _amountGroup = fa.Controls(i)
                    Case Is = "probabilitygroup"
                        _probabilityGroup = fa.Controls(i)
                    Case Is = "processstagegroup"
                        _processGroup = fa.Controls(i)
                End Select
            ElseIf TypeOf fa.Controls(i) Is Button Then
                Dim w As String = fa.Controls(i).Name.ToLower()
                Select Case w
                    Case Is = "resetbutton"
                        _ResetButton = fa.Controls(i)
                    Case Is = "selectuserbutton"
                        _SelectUserButton = fa.Controls(i)
                End Select
            ElseIf fa.Controls(i).GetType.ToString = "Act.Shared.Windows.Forms.ExtendedCheckedComboBox" Then
                Dim w As String = fa.Controls(i).Name.ToLower()
                Select Case w
                    Case Is = "statuscombo"
                        _statusCombo = fa.Controls(i)
                End Select
            End If
        Next
    End Sub
    Public ReadOnly Property ResetButton() As Button
        Get
            Return _ResetButton
        End Get
    End Property
    Public ReadOnly Property SelectUsersButton() As Button
        Get
            Return _SelectUserButton
        End Get
    End Property
    Public ReadOnly Property AmountGroupbox() As GroupBox
        Get
            Return _amountGroup
        End Get
    End Property
    Public ReadOnly Property ProbabilityGroupbox() As GroupBox
        Get
            Return _probabilityGroup
        End Get
    End Property
    Public ReadOnly Property ProcessGroupbox() As GroupBox
        Get
            Return _processGroup
        End Get
    End Property
    Public ReadOnly Property StatusCombobox() As Object
        Get
            Return _statusCombo
        End Get
    End Property
    Public ReadOnly Property DateCombobox() As ComboBox
        Get
            Return _dateCombo
        End Get
    End Property
End Class
Public Class clsNavigationBarPanel
    Private _ACTAPP As Act.UI.ActApplication
    Private _NavBarPanel As Object
    Private _LayoutDropdown As Object
    ''' <summary>
    ''' Takes the first panel named "navigationbarpanel" and stops looking. It then searches that
    ''' panel's children for "panellayout", where a later match overwrites an earlier one.
    ''' </summary>
    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP
        Dim i As Integer
        For i = 0 To ACTAPP.Controls.Count - 1
            If TypeOf ACTAPP.Controls(i) Is Panel Then
                If ACTAPP.Controls(i).Name.ToLower = "navigationbarpanel" Then
                    _NavBarPanel = ACTAPP.Controls(i)
                    Exit For
                End If
            End If
        Next
        ' Without the panel, the layout search is skipped and LayoutDropdown returns Nothing.
        If _NavBarPanel IsNot Nothing Then
            For i = 0 To _NavBarPanel.Controls.Count - 1
                If _NavBarPanel.Controls(i).Name.ToLower = "panellayout" Then
                    _LayoutDropdown = _NavBarPanel.Controls(i)
                End If
            Next
        End If
    End Sub
    Public ReadOnly Property LayoutDropdown() As Object
        Get
            Return _LayoutDropdown
        End Get
    End Property

End Class
Public Class clsNavBar
    Private _sb As Object
    ''' <summary>
    ''' Holds whatever object is passed in. Every member below reaches it late-bound, and the menu
    ''' members do nothing when it is Nothing.
    ''' </summary>
    Public Sub New(ByVal ViewBar As Object)
        _sb = ViewBar
    End Sub
    Default Public Overloads ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _sb IsNot Nothing Then
                Return modGeneral.GetMenuItem(_sb.ContextMenu, text)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same hiding logic as HideMenuItem on the opportunity view, run on this object's ContextMenu
    ''' instead of the grid's.
    ''' </summary>
    Public Sub HideMenuItem(ByVal Text As String)
        If _sb IsNot Nothing Then
            Dim i As MenuItem = Nothing
            Dim o As MenuItem = modGeneral.GetMenuItem(_sb.ContextMenu, Text, i)
            If Not (o Is Nothing) Then
                o.Visible = False
                If Not i Is Nothing Then
                    i.Visible = False
                End If
            End If
        End If
    End Sub
    Public ReadOnly Property SideBar() As Object
        Get
            Return _sb
        End Get
    End Property
    Public ReadOnly Property SubItems() As Object
        Get
            Try
                ' Reads SubItems from the first entry of Panels. If any step throws, for example
                ' when there is no object or no panels, the exception is swallowed and the
                ' property ends with no Return, so it yields Nothing.
                Return _sb.Panels(0).SubItems
            Catch ex As Exception

            End Try
        End Get
    End Property
End Class
