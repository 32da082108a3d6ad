' Two wrappers, one around a Panel and one around a TabPage, index the company field controls they
' directly contain by each control's CompanyFieldDescriptor. Both also reach items of the
' container's context menu through GetMenuItem. Each constructor scans the children once,
' recognising four control types by full type name, so the later lookups see only controls present
' at that time. The two classes repeat the same logic, so a change to one usually needs the same
' change in the other.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Companies
Imports Act.UI.PickList
Imports System.Windows.Forms

Public Class CompanyTopPanel

    Private _panel As Panel

    ''' <summary>
    ''' Keyed by descriptor; Hashtable.Add throws on a duplicate or Nothing key, so two controls
    ''' bound to the same descriptor make the constructor fail.
    ''' </summary>
    Private _layoutControls As New Hashtable


    Public Sub New(Panel As Panel)

        _panel = Panel

        For i = 0 To (_panel.Controls.Count - 1)

            Dim elem

            ' Only direct children are indexed, and only types whose full name matches exactly;
            ' controls nested inside other containers are skipped.
            If _panel.Controls(i).GetType.ToString = "Act.UI.PickList.CompanyPickListControl" Then
                elem = _panel.Controls(i)
                ' elem is untyped, so CompanyFieldDescriptor is resolved late-bound at run time on
                ' whichever control matched.
                _layoutControls.Add(elem.CompanyFieldDescriptor, elem)
            ElseIf _panel.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyCheckBox" Then

                elem = _panel.Controls(i)
                _layoutControls.Add(elem.CompanyFieldDescriptor, elem)

            ElseIf _panel.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyMemoControl" Then
                elem = _panel.Controls(i)
                _layoutControls.Add(elem.CompanyFieldDescriptor, elem)

            ElseIf _panel.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyPictureBox" Then
                elem = _panel.Controls(i)
                _layoutControls.Add(elem.CompanyFieldDescriptor, elem)
            End If

        Next

    End Sub

    ''' <summary>
    ''' As the default property it allows topPanel("text"); it returns Nothing when no panel was
    ''' given.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(text As String) As MenuItem
        Get
            If _panel IsNot Nothing Then
                Return GetMenuItem(_panel.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(Text As String)

        If _panel IsNot Nothing Then

            Dim item As MenuItem, subitem As MenuItem
            ' If no item matches, nothing is hidden; when subitem is set after the call, it is
            ' hidden along with the item.
            item = GetMenuItem(_panel.ContextMenu, Text, subitem)

            If item IsNot Nothing Then
                item.Visible = False
                If subitem IsNot Nothing Then
                    subitem.Visible = False
                End If
            End If

        End If

    End Sub

    Public ReadOnly Property LayoutControls As Hashtable
        Get
            Return _layoutControls
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for a descriptor that was not indexed; keys match through the descriptor's
    ''' own equality and hash code.
    ''' </summary>
    Public ReadOnly Property LayoutControl(f As CompanyFieldDescriptor)
        Get
            If _layoutControls.ContainsKey(f) Then
                Return _layoutControls(f)
            End If
        End Get
    End Property


End Class

''' <summary>
''' Applies the same indexing and context-menu logic as CompanyTopPanel to the children of a
''' TabPage, one per custom tab.
''' </summary>
Public Class CompanyUserTab

    Private _tabPage As TabPage

    Private _layoutControls As New Hashtable


    Public Sub New(TabPage As TabPage)

        _tabPage = TabPage

        For i = 0 To (_tabPage.Controls.Count - 1)

            Dim elem

            ' As with the panel, only direct children of the page whose type name matches one of
            ' the four strings exactly are indexed.
            If _tabPage.Controls(i).GetType.ToString = "Act.UI.PickList.CompanyPickListControl" Then
                elem = _tabPage.Controls(i)
                ' A second control with the same descriptor on this page makes Add throw, so
                ' construction of the tab wrapper fails.
                _layoutControls.Add(elem.CompanyFieldDescriptor, elem)
            ElseIf _tabPage.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyCheckBox" Then

                elem = _tabPage.Controls(i)
                _layoutControls.Add(elem.CompanyFieldDescriptor, elem)

            ElseIf _tabPage.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyMemoControl" Then
                elem = _tabPage.Controls(i)
                _layoutControls.Add(elem.CompanyFieldDescriptor, elem)

            ElseIf _tabPage.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyPictureBox" Then
                elem = _tabPage.Controls(i)
                _layoutControls.Add(elem.CompanyFieldDescriptor, elem)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns Nothing when the wrapper holds no TabPage.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(text As String) As MenuItem
        Get
            If _tabPage IsNot Nothing Then
                Return GetMenuItem(_tabPage.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(Text As String)

        If _tabPage IsNot Nothing Then

            Dim item As MenuItem, subitem As MenuItem
            ' Hides the matching item and, when set, subitem too; an unmatched text leaves the
            ' menu unchanged.
            item = GetMenuItem(_tabPage.ContextMenu, Text, subitem)

            If item IsNot Nothing Then
                item.Visible = False
                If subitem IsNot Nothing Then
                    subitem.Visible = False
                End If
            End If

        End If

    End Sub

    Public ReadOnly Property LayoutControls As Hashtable
        Get
            Return _layoutControls
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for a descriptor that has no control on this page.
    ''' </summary>
    Public ReadOnly Property LayoutControl(f As CompanyFieldDescriptor)
        Get
            If _layoutControls.ContainsKey(f) Then
                Return _layoutControls(f)
            End If
        End Get
    End Property


End Class
