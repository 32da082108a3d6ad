' Wraps one user-defined tab page of the group detail view, indexing its field controls by group
' field descriptor and exposing the page's context menu. The table is built in the constructor.
' The other members only read it or pass menu lookups to GetMenuItem.
Imports Act.Framework.Groups
Imports Act.UI

Public Class GroupsUserTab

    Sub New(ByVal TabPage As System.Windows.Forms.TabPage)
        _tabPage = TabPage
        Dim i As Integer
        For i = 0 To _tabPage.Controls.Count - 1
            ' Only the four field-control types named here are indexed, matched by full type-name
            ' string and read late bound. A repeated descriptor makes Hashtable.Add throw, which
            ' aborts the constructor.
            If _tabPage.Controls(i).GetType().ToString = "Act.UI.PickList.GroupPickListControl" Then
                Dim pickList As Object = _tabPage.Controls(i)
                _layoutControls.Add(pickList.GroupFieldDescriptor, pickList)
            ElseIf _tabPage.Controls(i).GetType().ToString = "Act.Framework.ComponentModel.GroupCheckBox" Then
                Dim chk As Object = _tabPage.Controls(i)
                _layoutControls.Add(chk.GroupFieldDescriptor, chk)
            ElseIf _tabPage.Controls(i).GetType().ToString = "Act.Framework.ComponentModel.GroupMemoControl" Then
                Dim mc As Object = _tabPage.Controls(i)
                _layoutControls.Add(mc.GroupFieldDescriptor, mc)
            ElseIf _tabPage.Controls(i).GetType().ToString = "Act.Framework.ComponentModel.GroupPictureBox" Then
                Dim pb As Object = _tabPage.Controls(i)
                _layoutControls.Add(pb.GroupFieldDescriptor, pb)
            End If
        Next
    End Sub
    Private _tabPage As System.Windows.Forms.TabPage
    Private _layoutControls As New Collections.Hashtable

    ''' <summary>
    ''' Lets callers index the tab by menu text. It yields Nothing when the tab page is Nothing.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            If _tabPage IsNot Nothing Then
                Return GetMenuItem(_tabPage.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        Dim mnu As System.Windows.Forms.MenuItem
        Dim sepMnu As System.Windows.Forms.MenuItem
        If _tabPage IsNot Nothing Then
            ' The separator is hidden only when the item was found and GetMenuItem fills sepMnu
            ' through that argument.
            mnu = GetMenuItem(_tabPage.ContextMenu, Text, sepMnu)
            If mnu IsNot Nothing Then
                mnu.Visible = False
                If sepMnu IsNot Nothing Then
                    sepMnu.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the live table, so callers who add or remove entries change what LayoutControl sees.
    ''' </summary>
    Public ReadOnly Property LayoutControls() As System.Collections.Hashtable
        Get
            Return _layoutControls
        End Get
    End Property
    ''' <summary>
    ''' Yields Nothing when the descriptor has no control on this tab.
    ''' </summary>
    Public ReadOnly Property LayoutControl(ByVal f As Act.Framework.Groups.GroupFieldDescriptor) As Object
        Get
            If _layoutControls.ContainsKey(f) Then
                Return _layoutControls.Item(f)
            End If
        End Get
    End Property
End Class
