' Finds controls inside the host's task list view by walking the main window's control tree. It
' matches type names as strings and control names in lowercase, then wraps what it finds. The
' constructor locates the task view and top view bar, then the grid and filter panel within the
' view, then the option bar inside the panel; each stage depends on the one before. OptionBar and
' TopViewBar build a fresh wrapper on each access. Menu lookups go through modGeneral.GetMenuItem.
' ThisAddon holds the add-on's name and version and derives its folder and registry path from
' them.
Imports Act.UI.Core
Imports Act.UI
Imports System.Windows.Forms

Public Class TasklistView

    Private _ACTAPP As ActApplication
    ''' <summary>
    ''' The fields typed Object are used through late binding, for example ContextMenu on the grid
    ''' and Items on the bar.
    ''' </summary>
    Private _grid As Object
    Private _optionBar As Object
    Private _View As Object
    Private _Panel As Windows.Forms.Panel
    Private _topViewBar As ViewBar

    Public Sub New(ByVal ACTAPP As ActApplication)
        _ACTAPP = ACTAPP

        ' Only panels whose Text is empty are searched. Exit For leaves just the inner loop, so a
        ' later matching panel replaces an earlier find; the same applies to the ViewBar.
        For i As Integer = 0 To _ACTAPP.Controls.Count - 1
            If TypeOf (_ACTAPP.Controls.Item(i)) Is System.Windows.Forms.Panel Then
                If _ACTAPP.Controls(i).Text = "" Then
                    For j = 0 To _ACTAPP.Controls(i).Controls.Count - 1
                        If _ACTAPP.Controls(i).Controls(j).GetType().ToString = "Act.UI.ActivityViews.TaskView" Then
                            _View = _ACTAPP.Controls(i).Controls.Item(j)
                            Exit For
                        End If
                    Next
                End If
            ElseIf TypeOf (_ACTAPP.Controls.Item(i)) Is ViewBar Then
                _topViewBar = _ACTAPP.Controls.Item(i)
            End If
        Next
        ' If no task view is found, _grid and _Panel stay Nothing. ContextMenuItem then returns
        ' Nothing, HideMenuItem does nothing, and OptionBar wraps Nothing, so every property on it
        ' is Nothing.
        If Not _View Is Nothing Then
            For i As Integer = 0 To _View.Controls.Count - 1
                If _View.Controls(i).GetType().ToString = "Act.UI.ActivityViews.TaskViewActivityTabPage" Then
                    For j As Integer = 0 To _View.Controls(i).Controls.Count - 1
                        If _View.Controls(i).Controls(j).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                            Me._grid = _View.Controls(i).Controls(j)
                        ElseIf TypeOf _View.Controls(i).Controls(j) Is System.Windows.Forms.Panel Then
                            If _View.Controls(i).Controls(j).Name.ToLower = "filterpanel" Then
                                _Panel = _View.Controls(i).Controls(j)
                            End If
                        End If
                    Next
                End If
            Next
        End If

        If Not _Panel Is Nothing Then
            For i As Integer = 0 To _Panel.Controls.Count - 1
                If _Panel.Controls.Item(i).Name.ToLower = "bartopdocksite" Then
                    For j = 0 To _Panel.Controls(i).Controls.Count - 1
                        If _Panel.Controls(i).Controls(j).GetType().ToString() = "DevComponents.DotNetBar.Bar" AndAlso _
                        _Panel.Controls(i).Controls(j).Name.ToLower = "bar1" Then
                            Me._optionBar = _Panel.Controls(i).Controls(j)
                        End If
                    Next
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' A new wrapper is built and the bar items are rescanned on every read.
    ''' </summary>
    Public ReadOnly Property OptionBar() As TaskListOptionBar
        Get
            Return New TaskListOptionBar(Me._optionBar)
        End Get
    End Property
    Public ReadOnly Property TopViewBar() As TopViewBar
        Get
            Return New TopViewBar(Me._topViewBar)
        End Get
    End Property

    ''' <summary>
    ''' As the default property, an instance can be indexed by text. Only top-level items are
    ''' matched, using the two-argument overload's normalization.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            If Not _grid Is Nothing Then
                Return GetMenuItem(Me._grid.ContextMenu, text)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Sub HideMenuItem(ByVal Text As String)
        Dim mn_2 As MenuItem = Nothing
        If Not _grid Is Nothing Then
            ' The three-argument overload also searches one submenu level, and it sets mn_2 to a
            ' separator that should be hidden along with the item.
            Dim mn_item As MenuItem = GetMenuItem(Me._grid.ContextMenu, Text, mn_2)
            If Not mn_item Is Nothing Then
                mn_item.Visible = False
                If Not mn_2 Is Nothing Then
                    mn_2.Visible = False
                End If
            End If
        End If
    End Sub

End Class
Public Class TaskListOptionBar

    Private _Bar As Object
    Private _optionsButton As Object
    Private _dateDropdown As Object
    Private _typeDropdown As Object
    Private _prioritiesDropdown As Object
    Private _selectUsersButton As Object


    Public Sub New(ByVal bar As Object)
        Me._Bar = bar
        If Not _Bar Is Nothing Then
            For i As Integer = 0 To _Bar.Items.Count - 1
                ' Names are compared in lowercase, so case does not matter. Two names map to the
                ' options button, unmatched items are ignored, and a later duplicate replaces an
                ' earlier one.
                Select Case _Bar.Items(i).Name.ToLower()
                    Case "datecombobox"
                        Me._dateDropdown = _Bar.Items(i)
                    Case "typesmultiselect"
                        Me._typeDropdown = _Bar.Items(i)
                    Case "prioritiesmultiselect"
                        Me._prioritiesDropdown = _Bar.Items(i)
                    Case "selectuserbutton"
                        Me._selectUsersButton = _Bar.Items(i)
                    Case "optionsmenu", "optionsbutton"
                        Me._optionsButton = _Bar.Items(i)
                End Select
            Next
        End If
    End Sub
    Public ReadOnly Property DateDropdown() As Object
        Get
            Return Me._dateDropdown
        End Get
    End Property
    Public ReadOnly Property TypeDropdown() As Object
        Get
            Return Me._typeDropdown
        End Get
    End Property
    Public ReadOnly Property PrioritiesDropdown() As Object
        Get
            Return Me._prioritiesDropdown
        End Get
    End Property
    Public ReadOnly Property SelectUsersButton() As Object
        Get
            Return Me._selectUsersButton
        End Get
    End Property
    Public ReadOnly Property OptionsButton() As Object
        Get
            Return Me._optionsButton
        End Get
    End Property
End Class
Public Class ThisAddon

    Private _Name As String
    Private _Version As String
    Private _IsCurrentlyRegistered As Boolean
    Public Sub New(ByVal Name As String, ByVal Version As String)
        Me._Name = Name
        Me._Version = Version
    End Sub
    Public ReadOnly Property Name() As String
        Get
            Return Me._Name
        End Get
    End Property
    Public ReadOnly Property Version() As String
        Get
            Return Me._Version
        End Get
    End Property
    Public ReadOnly Property Path() As String
        Get
            ' The path is built under the application's directory, not the log's startup path.
            Return My.Application.Info.DirectoryPath & "\Plugins\Fenmelix"
        End Get
    End Property
    Public ReadOnly Property RegistryKey() As String
        Get
            ' The path is relative to a registry hive; with the name "ActUI" set in modGeneral, it
            ' ends in "\ActUI".
            Return "Software\Fenmelix\" & Me._Name
        End Get
    End Property
End Class
