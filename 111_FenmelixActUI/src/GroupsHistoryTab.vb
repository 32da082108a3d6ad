' Wraps a group history tab page by finding, once in the constructor, the history page control,
' its grid and its filter toolbar, matching controls by their run-time type name, and then picking
' toolbar items by lowercase name. The properties only return what the constructor stored, so a
' field stays Nothing when no matching control or item was found. The context-menu members work on
' the grid's ContextMenu through GetMenuItem, and return Nothing or do nothing when no grid was
' found.
Imports System.Windows.Forms

Imports Act.Framework

Public Class GroupsHistoryTab
	Private _Tab As TabPage
    ''' <summary>
    ''' These fields have no As clause, so they are Object and calls such as Controls, Items and
    ''' ContextMenu on them are resolved late, at run time.
    ''' </summary>
    Private _Page
	Private _grid
    Private _filterBar
    Private _selectUserButton
    Private _recordHistoryButton
    Private _attachFileButton
    Private _optionsButton
    Private _dateCombo

    Private _attachShortcutButton


    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab

        Dim i As Integer
        Dim n As Integer
        Dim m As Integer

        ' Matches on the full type name string rather than TypeOf, and Exit For keeps the first
        ' matching page.
        For i = 0 To _Tab.Controls.Count - 1

            If _Tab.Controls(i).GetType().ToString() = "Act.UI.Groups.Views.HistoryTabPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If

        Next


        ' Handles two layouts for the grid: directly on the page, or inside a SplitterPanel of a
        ' SplitContainer. The filter bar is either a DotNetBar Bar inside a DockSite within a
        ' Panel, or a ToolStrip within a Panel. Nothing here stops the scan early, so a later
        ' match overwrites an earlier one.
        For i = 0 To _Page.Controls.Count - 1
            If _Page.Controls(i).GetType().ToString() = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
            ElseIf TypeOf _Page.Controls(i) Is Panel Then
                For n = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(n).GetType().ToString() = "DevComponents.DotNetBar.DockSite" Then
                        For m = 0 To _Page.Controls(i).Controls(n).Controls.Count - 1
                            If _Page.Controls(i).Controls(n).Controls(m).GetType().ToString() = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(i).Controls(n).Controls(m)
                                ' This leaves only the loop over the DockSite's children; the
                                ' outer loops keep scanning, so a ToolStrip found later still
                                ' replaces this Bar.
                                Exit For
                            End If
                        Next
                    ElseIf _Page.Controls(i).Controls(n).GetType().ToString() = "System.Windows.Forms.ToolStrip" Then
                        _filterBar = _Page.Controls(i).controls(n)
                    End If
                Next
            ElseIf _Page.Controls(i).GetType().ToString() = "System.Windows.Forms.SplitContainer" Then
                For n = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(n).GetType().ToString() = "System.Windows.Forms.SplitterPanel" Then
                        For m = 0 To _Page.Controls(i).Controls(n).Controls.Count - 1
                            If _Page.Controls(i).Controls(n).Controls(m).GetType().ToString() = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                                _grid = _Page.Controls(i).Controls(n).Controls(m)
                            End If
                        Next
                    End If
                Next
            End If
        Next i


        ' Names are lowercased before matching, so "RecordHistoryButton" and "insertHistoryButton"
        ' both fill _recordHistoryButton. Items with other names are ignored, and their fields
        ' stay Nothing.
        For i = 0 To _filterBar.Items.Count - 1
            Select Case _filterBar.Items(i).Name.ToLower()

                Case "selectuserbutton"
                    _selectUserButton = _filterBar.Items(i)

                Case "inserthistorybutton", "recordhistorybutton"
                    _recordHistoryButton = _filterBar.Items(i)

                Case "attachfilebutton"
                    _attachFileButton = _filterBar.Items(i)

                Case "attachshortcutbutton"
                    _attachShortcutButton = _filterBar.Items(i)

                Case "optionsmenu", "optionsbutton"
                    _optionsButton = _filterBar.Items(i)

                Case "datecombobox"
                    _dateCombo = _filterBar.Items(i)
            End Select
        Next


    End Sub

    ''' <summary>
    ''' Like the properties below, this returns Object, holding what the constructor stored or
    ''' Nothing.
    ''' </summary>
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

    Public ReadOnly Property SelectDateDropdown() As Object
        Get
            Return _dateCombo
        End Get
    End Property

    Public ReadOnly Property SelectUserButton() As Object
        Get
            Return _selectUserButton
        End Get
    End Property

    Public ReadOnly Property RecordHistoryButton() As Object
        Get
            Return _recordHistoryButton
        End Get

    End Property

    Public ReadOnly Property AttachFileButton() As Object
        Get
            Return _attachFileButton
        End Get

    End Property

    Public ReadOnly Property AttachShortcutButton() As Object
        Get
            Return _attachShortcutButton
        End Get

    End Property

    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get

    End Property

    ''' <summary>
    ''' With no grid this returns Nothing; otherwise GetMenuItem searches the grid's ContextMenu for
    ''' an entry with the given text.
    ''' </summary>
    Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _grid Is Nothing Then
                Return Nothing
            End If

            Return GetMenuItem(_grid.ContextMenu, text)
        End Get

    End Property

    Public Sub HideMenuItem(ByVal Text As String)

        Dim mnu As MenuItem
        Dim parentmnu As MenuItem


        If Not _grid Is Nothing Then

            ' parentmnu is passed in uninitialised; it is read again below only when the item was
            ' found.
            mnu = GetMenuItem(_grid.ContextMenu, Text, parentmnu)

            If Not mnu Is Nothing Then
                mnu.Visible = False

                ' When parentmnu is not Nothing after the call, the parent entry is hidden too,
                ' which hides its whole submenu, sibling items included.
                If Not parentmnu Is Nothing Then
                    parentmnu.Visible = False
                End If


            End If
        End If

    End Sub

End Class
