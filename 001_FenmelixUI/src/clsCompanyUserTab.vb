' Wraps one user-defined company tab page so callers can reach its field controls and context
' menu. The constructor scans the page's child controls once. It indexes company pick lists, check
' boxes, memo controls and picture boxes in a hashtable keyed by their CompanyFieldDescriptor.
' LayoutControl and LayoutControls read that index. The menu members find items by text in the
' page's ContextMenu through modGeneral.GetMenuItem.
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel

Public Class clsCompanyUserTab
    Private _tabPage As System.Windows.Forms.TabPage

    ''' <summary>
    ''' Filled only in the constructor and returned by reference, not copied, through
    ''' LayoutControls.
    ''' </summary>
    Private _layoutControls As New Hashtable

    Public Sub New(ByVal TabPage As System.Windows.Forms.TabPage)

        Dim i As Integer

        _tabPage = TabPage
        Dim objCk As Object
        Dim objText As Object
        Dim objPic As Object
        Dim objPick As Object
        ' Only direct children are examined, and types match by exact full name, so subclasses and
        ' nested controls are skipped. The descriptor is read late-bound through Object. A second
        ' control with an equal descriptor makes Hashtable.Add throw ArgumentException, ending
        ' construction.
        For i = 0 To _tabPage.Controls.Count - 1
            If _tabPage.Controls(i).GetType.ToString = "Act.UI.PickList.CompanyPickListControl" Then
                objPick = _tabPage.Controls(i)
                _layoutControls.Add(objPick.CompanyFieldDescriptor, objPick)
            Else
                If _tabPage.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyCheckBox" Then
                    objCk = _tabPage.Controls(i)
                    _layoutControls.Add(objCk.CompanyFieldDescriptor, objCk)
                Else
                    If _tabPage.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyMemoControl" Then
                        objText = _tabPage.Controls(i)
                        _layoutControls.Add(objText.CompanyFieldDescriptor, objText)

                    Else
                        If _tabPage.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyPictureBox" Then
                            objPic = _tabPage.Controls(i)
                            _layoutControls.Add(objPic.CompanyFieldDescriptor, objPic)

                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Default property: wrapper("text") returns the matching menu item, or Nothing when no page is
    ''' held.
    ''' </summary>
    Default ReadOnly Property ContextMenuItem(ByVal [text] As String) As System.Windows.Forms.MenuItem
        Get
            If Not _tabPage Is Nothing Then
                ContextMenuItem = modGeneral.GetMenuItem(_tabPage.ContextMenu, [text])
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        Dim menuItem, ParentmenuItem As System.Windows.Forms.MenuItem
        If Not _tabPage Is Nothing Then
            menuItem = modGeneral.GetMenuItem(_tabPage.ContextMenu, Text, ParentmenuItem)
            If Not menuItem Is Nothing Then
                menuItem.Visible = False
                ' A parent item found by the lookup is hidden as well, taking its whole submenu
                ' with it.
                If Not ParentmenuItem Is Nothing Then
                    ParentmenuItem.Visible = False
                End If
            End If
        End If
    End Sub

    Public ReadOnly Property LayoutControls() As System.Collections.Hashtable
        Get
            LayoutControls = _layoutControls
        End Get
    End Property

    ReadOnly Property LayoutControl(ByVal f As CompanyFieldDescriptor) As Object
        Get
            ' A descriptor with no indexed control yields Nothing rather than an exception.
            If _layoutControls.ContainsKey(f) Then
                LayoutControl = _layoutControls(f)
            End If
        End Get
    End Property

End Class
