' Indexes the field controls on a group detail panel by their group field descriptor and gives
' access to the panel's context menu. The constructor fills the table once. LayoutControl and
' LayoutControls only read it, and the menu members hand lookup to GetMenuItem.
Imports System.Windows.Forms

Public Class GroupsTopPanel

    Sub New(ByVal Panel As System.Windows.Forms.Panel)
        Dim i As Integer
        Dim pickList As Object
        Dim chk As Object
        Dim mc As Object
        Dim pb As Object
        _panel = Panel
        For i = 0 To _panel.Controls.Count - 1
            ' Controls are recognised by full type-name string and read late bound, so
            ' GroupFieldDescriptor is resolved at run time, and controls of other types are
            ' skipped. Hashtable.Add throws on a duplicate key, so two controls sharing one
            ' descriptor make the constructor fail.
            If _panel.Controls(i).GetType().ToString = "Act.UI.PickList.GroupPickListControl" Then
                pickList = _panel.Controls(i)
                _layoutControls.Add(pickList.GroupFieldDescriptor, pickList)
            ElseIf _panel.Controls(i).GetType().ToString = "Act.Framework.ComponentModel.GroupCheckBox" Then
                chk = _panel.Controls(i)
                _layoutControls.Add(chk.GroupFieldDescriptor, chk)
            ElseIf _panel.Controls(i).GetType().ToString = "Act.Framework.ComponentModel.GroupMemoControl" Then
                mc = _panel.Controls(i)
                _layoutControls.Add(mc.GroupFieldDescriptor, mc)
            ElseIf _panel.Controls(i).GetType().ToString = "Act.Framework.ComponentModel.GroupPictureBox" Then
                pb = _panel.Controls(i)
                _layoutControls.Add(pb.GroupFieldDescriptor, pb)
            End If
        Next
    End Sub
    Private _panel As System.Windows.Forms.Panel
    Private _layoutControls As New Collections.Hashtable

    ''' <summary>
    ''' This is the default property, so callers can write panel(text). It returns Nothing when no
    ''' panel was given.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            If _panel IsNot Nothing Then
                Return GetMenuItem(_panel.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        Dim mnu As System.Windows.Forms.MenuItem
        Dim sepMnu As System.Windows.Forms.MenuItem
        If _panel IsNot Nothing Then
            ' sepMnu stays Nothing unless GetMenuItem sets it through that argument. A separator
            ' that is found is hidden together with the item.
            mnu = GetMenuItem(_panel.ContextMenu, Text, sepMnu)
            If mnu IsNot Nothing Then
                mnu.Visible = False
                If sepMnu IsNot Nothing Then
                    sepMnu.Visible = False
                End If
            End If
        End If
    End Sub

    Public ReadOnly Property LayoutControls() As System.Collections.Hashtable
        Get
            Return _layoutControls
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing for a descriptor that no control on the panel is bound to.
    ''' </summary>
    Public ReadOnly Property LayoutControl(ByVal f As Act.Framework.Groups.GroupFieldDescriptor) As Object
        Get
            If _layoutControls.ContainsKey(f) Then
                Return _layoutControls.Item(f)
            End If
        End Get
    End Property
End Class
