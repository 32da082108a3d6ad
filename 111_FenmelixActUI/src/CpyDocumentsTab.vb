' Finds the parts of a document library inside a tab page by their runtime type names and control
' names: the page, its grid, its filter toolbar and that toolbar's add, remove, edit and map
' buttons. The constructor does all the searching once and stores each result in a field that a
' read-only property then returns. Any part that is not found stays Nothing. The parts are typed
' Object and used late-bound, so members such as Items and ContextMenu are resolved at run time.
' The menu helpers only act on the grid's context menu and do nothing when there is no grid.
Imports System.Windows.Forms
Public Class CpyDocumentsTab
Private _Tab As TabPage
Private _Page As Object
Private _grid As Object
Private _filterBar As Object
Private _addFileButton As Object
Private _removeFileButton As Object
Private _editFileButton As Object
Private _mapdataButton As Object
#Region "Public Constructors"

Public Sub New(Tab As TabPage)
 _Tab = Tab
 For I As Integer = 0 To _Tab.Controls.Count - 1
     ' Full type names are compared as exact, case-sensitive strings, and the first match ends the
     ' search.
     If _Tab.Controls(I).GetType.ToString = "Act.UI.Companies.Views.LibraryTabPage" Then
         _Page = _Tab.Controls(I)
         Exit For
     End If
 Next
 ' Without a LibraryTabPage the tab itself is searched.
 If _Page Is Nothing Then _Page = _Tab
 ' Only the page's direct children are scanned, and there is no Exit For, so a later grid or
 ' toolbar match replaces an earlier one.
 For I As Integer = 0 To _Page.Controls.Count - 1
     If _Page.Controls(I).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
         _grid = _Page.Controls(I)
     ElseIf _Page.Controls(I).Name.ToLower = "filterpanel" Then
         For J As Integer = 0 To _Page.Controls(I).Controls.Count - 1
             ' Two toolbar layouts are accepted: a DotNetBar Bar inside a dock site named
             ' bartopdocksite, or a ToolStrip placed directly in the filter panel.
             If _Page.Controls(I).Controls(J).Name.ToLower = "bartopdocksite" Then
                 For K As Integer = 0 To _Page.Controls(I).Controls(J).Controls.Count - 1
                     If _Page.Controls(I).Controls(J).Controls(K).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                         _filterBar = _Page.Controls(I).Controls(J).Controls(K)
                     End If
                 Next
             ElseIf _Page.Controls(I).Controls(J).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                 _filterBar = _Page.Controls(I).controls(J)
             End If
         Next
     End If
 Next
 ' Without a toolbar, all four button fields simply stay Nothing and the constructor still
 ' finishes.
 If _filterBar IsNot Nothing Then
 For I As Integer = 0 To _filterBar.Items.Count - 1
     ' Each button accepts either of two names after lowercasing; for example, an item named
     ' AddDocumentButton becomes adddocumentbutton and fills the add field.
     Select Case _filterBar.Items(I).Name.ToLower
         Case "addfile", "adddocumentbutton"
             _addFileButton = _filterBar.Items(I)
         Case "removefile", "removedocumentbutton"
             _removeFileButton = _filterBar.Items(I)
         Case "editfile", "editdocumentbutton"
             _editFileButton = _filterBar.Items(I)
         Case "mapdata", "maptoexcelbutton"
             _mapdataButton = _filterBar.Items(I)
     End Select
 Next
 End If
End Sub
#End Region
#Region "Public Property Page As Object"
ReadOnly Property Page As Object
 Get
     Return _Page
 End Get
End Property
#End Region
#Region "Public Property Grid As Object"
ReadOnly Property Grid As Object
 Get
     Return _grid
 End Get
End Property
#End Region
#Region "Public Property FilterBar As Object"
ReadOnly Property FilterBar As Object
 Get
     Return _filterBar
 End Get
End Property
#End Region
#Region "Public Property AddFileButton As Object"
ReadOnly Property AddFileButton As Object
 Get
     Return _addFileButton
 End Get
End Property
#End Region
#Region "Public Property RemoveFileButton As Object"
ReadOnly Property RemoveFileButton As Object
 Get
     Return _removeFileButton
 End Get
End Property
#End Region
#Region "Public Property EditFileButton As Object"
ReadOnly Property EditFileButton As Object
 Get
     Return _editFileButton
 End Get
End Property
#End Region
#Region "Public Property MapDataButton As Object"
ReadOnly Property MapDataButton As Object
 Get
     Return _mapdataButton
 End Get
End Property
#End Region
#Region "Public ReadOnly Property ContextMenuItem(text As String) As MenuItem"
''' <summary>
''' When no grid was found, the Get ends without a Return, so the property gives back Nothing.
''' </summary>
ReadOnly Property ContextMenuItem(text As String) As MenuItem
 Get
     If Not _grid Is Nothing Then
         Return modGeneral.GetMenuItem(_grid.ContextMenu, text)
     End If
 End Get
End Property
#End Region
#Region "Public Sub HideMenuItem(ByVal Text As String)"
''' <summary>
''' Hides the matching context-menu item, and also hides the parent item when GetMenuItem supplies
''' one. Without a grid or a matching item, nothing changes.
''' </summary>
Public Sub HideMenuItem(ByVal Text As String)
 Dim ParentItem As MenuItem
 If Not _grid Is Nothing Then
     Dim Item As MenuItem = modGeneral.GetMenuItem(_grid.ContextMenu, Text, ParentItem)
     If Not Item Is Nothing Then
         Item.Visible = False
         If Not ParentItem Is Nothing Then
             ParentItem.Visible = False
         End If
     End If
 End If
End Sub
#End Region
End Class
