' Wraps a tab page: the constructor scans the page's direct child controls and indexes those of
' four named field-control types by their ContactFieldDescriptor, and later calls read that table
' or look up items in the page's context menu. The constructor fills the table, so LayoutControl
' and LayoutControls only see controls present on the page at construction.
Imports Act.Framework
Imports System.Windows.Forms
Imports Act.Framework.ComponentModel
Imports Act.Framework.OutlookSync
Imports Act.Framework.Contacts

Public Class ContactUserTab
    Private _tabPage As TabPage
    Private _layoutControls As New Hashtable
    ' Init
    Public Sub New(ByVal TabPage As TabPage)
        _tabPage = TabPage

        Dim I As Integer
        ' Browse the user controls
        For I = 0 To _tabPage.Controls.Count - 1
            ' Types are matched by exact full name, so subclasses and controls inside nested
            ' containers are skipped; the field descriptor is read late-bound through Object.
            If _tabPage.Controls(I).GetType().ToString = "Act.UI.PickList.NuPicklistControl" Then
                Dim o As Object = _tabPage.Controls(I)
                Try
                    ' Hashtable.Add throws on a duplicate or Nothing key, and the exception is
                    ' swallowed, so the first control per descriptor wins.
                    _layoutControls.Add(o.ContactFieldDescriptor, o)
                Catch ex As Exception

                End Try
            ElseIf _tabPage.Controls(I).GetType().ToString = "Act.Framework.ComponentModel.ContactCheckBox" Then
                Dim o As Object = _tabPage.Controls(I)
                Try
                    _layoutControls.Add(o.ContactFieldDescriptor, o)
                Catch ex As Exception

                End Try
            ElseIf _tabPage.Controls(I).GetType().ToString = "Act.Framework.ComponentModel.ContactMemoControl" Then
                Dim o As Object = _tabPage.Controls(I)
                Try
                    _layoutControls.Add(o.ContactFieldDescriptor, o)
                Catch ex As Exception

                End Try
            ElseIf _tabPage.Controls(I).GetType().ToString = "Act.Framework.ComponentModel.ContactPictureBox" Then
                Dim o As Object = _tabPage.Controls(I)
                Try
                    _layoutControls.Add(o.ContactFieldDescriptor, o)
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' As the default property, tab("text") returns the matching context-menu item, or Nothing
    ''' without a tab page.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If Not _tabPage Is Nothing Then
                Return GetMenuItem(_tabPage.ContextMenu, text)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Sub HideMenuItem(ByVal Text As String)
        If Not _tabPage Is Nothing Then
            Dim item As MenuItem
            Dim parent As MenuItem
            item = GetMenuItem(_tabPage.ContextMenu, Text, parent)
            If Not item Is Nothing Then
                item.Visible = False
                ' Hiding the parent hides the whole submenu, sibling items included.
                If Not parent Is Nothing Then
                    parent.Visible = False
                End If
            End If
        End If
    End Sub
    Public ReadOnly Property LayoutControls() As Hashtable
        Get
            ' The live table is returned, so caller changes affect LayoutControl.
            Return _layoutControls
        End Get
    End Property
    Public ReadOnly Property LayoutControl(ByVal f As ContactFieldDescriptor) As Object
        Get
            If _layoutControls.ContainsKey(f) Then
                Return _layoutControls(f)
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class
