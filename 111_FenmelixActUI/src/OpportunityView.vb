' Finds the opportunity list view and its parts by walking the live control tree of the host
' application window, then exposes them to add-in code. The OpportunityView constructor does a
' single search and caches what it finds in fields. Anything not found stays Nothing. The
' FilterBar, OptionBar and TopViewBar properties wrap the cached controls in new helper objects on
' each access, and those helpers scan their own child controls in their constructors. Matching is
' done by run-time type name or by lowercased control name, and fields typed Object are used late
' bound to reach members of types not referenced here.
Imports System.Windows.Forms
Imports Act.UI
Imports Act.UI.Core
Imports System.Runtime.CompilerServices

''' <summary>
''' References are gathered only in the constructor and never refreshed, so controls the host
''' creates or replaces later are not seen.
''' </summary>
Public Class OpportunityView

    Private _ACTAPP As ActApplication
    ''' <summary>
    ''' Typed Object, so Controls and other members are resolved at run time.
    ''' </summary>
    Private _View As Object
    Private _Grid As Object
    Private _FilterArea As Control
    Private _topViewBar As ViewBar
    Private _optionBar As Object

    Public Sub New(ByVal ACTAPP As ActApplication)
        Dim i, j As Integer
        _ACTAPP = ACTAPP

        ' Scans only the direct children of the application window. Panels are searched for the
        ' list view, and a top-level ViewBar is kept as the top view bar.
        For i = 0 To _ACTAPP.Controls.Count - 1
            If TypeOf _ACTAPP.Controls(i) Is Panel Then
                If _ACTAPP.Controls(i).Name.ToLower = "" Then
                    For j = 0 To _ACTAPP.Controls(i).Controls.Count - 1
                        ' Exact, case-sensitive comparison against the full type name.
                        If _ACTAPP.Controls(i).Controls(j).GetType.ToString = "Act.UI.OpportunityView.OpportunityListView" Then
                            _View = _ACTAPP.Controls(i).Controls(j)
                            ' Leaves only the inner loop, so the outer scan still visits later
                            ' panels and the ViewBar.
                            Exit For
                        End If
                    Next
                End If
            ElseIf TypeOf _ACTAPP.Controls(i) Is ViewBar Then
                _topViewBar = _ACTAPP.Controls(i)
            End If
        Next

        ' When no list view is found, the grid, filter area and option bar all stay Nothing.
        If Not _View Is Nothing Then
            For i = 0 To _View.Controls.Count - 1
                If _View.Controls(i).Name.ToLower = "paneltop" Then
                    For j = 0 To _View.Controls(i).Controls.Count - 1
                        ' There is no Exit here, so if several children match, the last one found
                        ' is kept.
                        If _View.Controls(i).Controls(j).GetType.ToString.ToLower = "act.ui.opportunityview.filterarenacontrol" Then
                            _FilterArea = _View.Controls(i).Controls(j)
                        End If
                    Next
                Else
                    ' Either grid type is accepted. The first name is compared with exact case and
                    ' the second is compared lowercased.
                    If _View.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" OrElse _
                        _View.Controls(i).GetType.ToString.ToLower = "act.shared.windows.forms.actflexgrid" Then

                        _Grid = _View.Controls(i)

                    ElseIf _View.Controls(i).Name.ToLower = "bartopdocksite" Then
                        ' Récupere les composants de DoocBarSite (DevComponent)

                        For j = 0 To _View.Controls(i).Controls.Count - 1
                            ' Only bars inside the dock site are considered, and only the one
                            ' named filterbar is kept.
                            If _View.Controls(i).Controls(j).GetType.ToString = "DevComponents.DotNetBar.Bar" Then

                                If _View.Controls(i).Controls(j).Name.ToLower = "filterbar" Then
                                    _optionBar = _View.Controls(i).Controls(j)
                                End If
                            End If
                        Next

                    End If
                End If
            Next
        End If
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
    ''' This is the default property, so callers can write view("text"). When the grid is missing,
    ''' the getter ends without Return and yields Nothing.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal [text] As String) As MenuItem
        Get
            If _Grid Is Nothing = False Then
                Return modGeneral.GetMenuItem(_Grid.ContextMenu, [text])
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        Dim foundItem, relatedItem As MenuItem
        If _Grid Is Nothing = False Then
            ' relatedItem is given a value only by this call, if at all. It is hidden only when it
            ' is non-null after the call.
            foundItem = modGeneral.GetMenuItem(_Grid.ContextMenu, Text, relatedItem)
            If Not foundItem Is Nothing Then
                foundItem.Visible = False
                If Not relatedItem Is Nothing Then
                    relatedItem.Visible = False
                End If
            End If
        End If
    End Sub

    Public ReadOnly Property FilterBar() As OpportunityFilterBar
        Get
            If _FilterArea Is Nothing Then
                Return Nothing
            End If
            ' Each access builds a new wrapper that re-scans the filter area's current children.
            Return New OpportunityFilterBar(_FilterArea)
        End Get
    End Property

    Public ReadOnly Property OptionBar() As OpportunityOptionBar
        Get
            ' Passes the field even when it is Nothing. The wrapper's constructor handles that
            ' case, and OptionsButton then returns Nothing.
            Return New OpportunityOptionBar(_optionBar)
        End Get
    End Property

    Public ReadOnly Property TopViewBar() As TopViewBar
        Get
            Return New TopViewBar(_topViewBar)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the option bar and picks out its button named optionsitem from the bar's Items.
''' </summary>
Public Class OpportunityOptionBar
    Private _Bar As Object
    Private _optionsButton As Object

    Public Sub New(ByVal bar As Object)
        _Bar = bar
        If _Bar Is Nothing = False Then
            ' Items are matched by exact type name, then by lowercased name. A later item with the
            ' same name replaces an earlier one.
            For i As Integer = 0 To _Bar.Items.Count - 1
                If _Bar.Items(i).GetType.ToString() = "DevComponents.DotNetBar.ButtonItem" Then
                    Select Case _Bar.Items(i).Name.ToLower
                        Case "optionsitem"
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

Public Class OpportunityFilterBar
    Private _ResetButton As Button
    Private _SelectUserButton As Button
    Private _amountGroup As GroupBox
    Private _probabilityGroup As GroupBox
    Private _processGroup As GroupBox
    Private _statusCombo As Object
    Private _dateCombo As ComboBox

    ''' <summary>
    ''' fa must not be Nothing, because Controls is read without a check. OpportunityView.FilterBar
    ''' guards this by returning Nothing first.
    ''' </summary>
    Public Sub New(ByVal fa As Control)

        For i As Integer = 0 To fa.Controls.Count - 1
            ' ACTUI084339
            ' Manque des syntaxes .ToLower.Trim en Select Case => Constante qui ne doit pas contenir d'espaces, doit être en Minuscule


            Select Case True

                ' The first true Case wins, so a control that is a ComboBox is handled only in
                ' this branch. The type-name test further down sees only controls not matched by
                ' an earlier branch.
                Case TypeOf fa.Controls(i) Is ComboBox
                    Select Case fa.Controls(i).Name.ToLower
                        Case "datecombo"
                            _dateCombo = fa.Controls(i)
                    End Select

                Case TypeOf fa.Controls(i) Is GroupBox

                    Select Case fa.Controls(i).Name.ToLower
                        Case "amountgroup"
                            _amountGroup = fa.Controls(i)
                        Case "probabilitygroup"
                            _probabilityGroup = fa.Controls(i)
                        Case "processstagegroup"
                            _processGroup = fa.Controls(i)
                    End Select

                Case TypeOf fa.Controls(i) Is Button
                    Select Case fa.Controls(i).Name.ToLower
                        Case "resetbutton"
                            _ResetButton = fa.Controls(i)
                        Case "selectuserbutton"
                            _SelectUserButton = fa.Controls(i)

                    End Select

                ' The status combo is matched by exact full type name and kept as Object, so its
                ' members are used late bound.
                Case fa.Controls(i).GetType.ToString = "Act.Shared.Windows.Forms.ExtendedCheckedComboBox"
                    Select Case fa.Controls(i).Name.ToLower
                        Case "statuscombo"
                            _statusCombo = fa.Controls(i)
                    End Select

            End Select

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
