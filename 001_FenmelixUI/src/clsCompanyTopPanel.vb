' Wraps a company detail panel so callers can reach its field controls and context menu. The
' constructor scans the panel's child controls once. It indexes company pick lists, check boxes,
' memo controls and picture boxes in a hashtable keyed by their CompanyFieldDescriptor.
' LayoutControl and LayoutControls read that index. The menu members find items by text in the
' panel's ContextMenu through modGeneral.GetMenuItem.
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel

Public Class clsCompanyTopPanel
    Private _panel As System.Windows.Forms.Panel

    ''' <summary>
    ''' Filled only in the constructor and handed out by reference through LayoutControls.
    ''' </summary>
    Private _layoutControls As New Hashtable

    Public Sub New(ByVal Panel As System.Windows.Forms.Panel)

        Dim i As Integer

        _panel = Panel

        Dim objCk As Object
        Dim objText As Object
        Dim objPic As Object
        Dim objPick As Object
        ' Only direct children are scanned, and types match by exact full name, so subclasses and
        ' controls nested in child containers are skipped. CompanyFieldDescriptor is read
        ' late-bound through Object. Hashtable.Add throws ArgumentException if two controls give
        ' an equal descriptor, which aborts construction.
        For i = 0 To _panel.Controls.Count - 1
            If _panel.Controls(i).GetType.ToString = "Act.UI.PickList.CompanyPickListControl" Then
                objPick = _panel.Controls(i)
                _layoutControls.Add(objPick.CompanyFieldDescriptor, objPick)
            Else
                If _panel.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyCheckBox" Then
                    objCk = _panel.Controls(i)
                    _layoutControls.Add(objCk.CompanyFieldDescriptor, objCk)
                Else
                    If _panel.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyMemoControl" Then
                        objText = _panel.Controls(i)
                        _layoutControls.Add(objText.CompanyFieldDescriptor, objText)

                    Else
                        If _panel.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.CompanyPictureBox" Then
                            objPic = _panel.Controls(i)
                            _layoutControls.Add(objPic.CompanyFieldDescriptor, objPic)

                        End If
                    End If
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Default property, so wrapper("text") yields the matching item; with no panel held the result
    ''' stays Nothing.
    ''' </summary>
    Default ReadOnly Property ContextMenuItem(ByVal [text] As String) As System.Windows.Forms.MenuItem
        Get
            If Not _panel Is Nothing Then
                ContextMenuItem = modGeneral.GetMenuItem(_panel.ContextMenu, [text])
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        Dim menuItem, ParentmenuItem As System.Windows.Forms.MenuItem
        If Not _panel Is Nothing Then
            menuItem = modGeneral.GetMenuItem(_panel.ContextMenu, Text, ParentmenuItem)
            If Not menuItem Is Nothing Then
                menuItem.Visible = False
                ' When the lookup also reports a parent item, it is hidden too, which hides its
                ' whole submenu.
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
            ' Returns Nothing when no control was indexed for the descriptor, instead of throwing.
            If _layoutControls.ContainsKey(f) Then
                LayoutControl = _layoutControls(f)
            End If
        End Get
    End Property

End Class
