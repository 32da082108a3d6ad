' Shows the favorites of one table type as a tree so the user can reorder, nest, rename, restyle
' and delete them, then saves the result. On load, the bookmark list is turned into nodes under a
' single root whose text is the favorites category name, and each node keeps its Bookmark in Tag.
' Drag and drop moves nodes inside the tree, or deletes them after confirmation when they are
' dropped on the form itself. The name textbox is bound to the selected node through its own Tag,
' and edits are written back when it validates. OK rebuilds a BookmarkList from the tree's order
' and node styling and saves it; window size is restored on load and stored on closing.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.ACTObjects

Public Class frmArrange
    Private _tt As TableType
    Private _curBookmark As Bookmark
    ''' <summary>
    ''' Derived from the table type as CInt(_tt) - 1, so a table type whose value is 1 uses image 0.
    ''' The lookup, query and folder images are fixed at 4, 5 and 6.
    ''' </summary>
    Private RecordImageIndex As Integer
    Private LookupImageIndex As Integer = 4
    Private QueryImageIndex As Integer = 5
    Private FolderImageIndex As Integer = 6
    ''' <summary>
    ''' Root of the tree, holding the category name. It has no Bookmark in Tag, so saving skips it,
    ''' it cannot be dragged, and it gets no context menu.
    ''' </summary>
    Private TopNode As TreeNode

    ''' <summary>
    ''' curBookmark may be Nothing; when it is given, the node whose bookmark has the same ID is
    ''' preselected on load.
    ''' </summary>
    Public Sub New(ByVal curBookmark As Bookmark, ByVal tt As TableType)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _curBookmark = curBookmark
        _tt = tt
    End Sub

    Private Sub frmArrange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bkm As BookmarkList = Bookmarks.GetBookmarks(_tt)
        Dim curNode As TreeNode = Nothing

        ' The list of images is expected to hold one record icon per table type value ahead of
        ' index 4.
        RecordImageIndex = CInt(_tt) - 1

        '
        'Always have a single top node
        TopNode = New TreeNode(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NAME_FAVORITES(_tt), Fenmelix.ACTExpo.ApplicationSettings.Location.User))
        tvw.Nodes.Add(TopNode)

        For Each b As Bookmark In bkm
            Dim n As New TreeNode(b.Text)
            If Not _curBookmark Is Nothing Then
                ' IDs are compared as strings; the matching node is remembered and selected once
                ' the whole tree is built.
                If b.ID.ToString = _curBookmark.ID.ToString Then curNode = n
            End If
            n.Tag = b

            If b.Type = Bookmark.BookmarkType.Folder Then
                ' curNode is passed ByRef so that a match found deep inside a folder still reaches
                ' the selection code below.
                LoopChildren(b, n, curNode)
            End If

            ' A bookmark type not listed here keeps the TreeNode's default ImageIndex, which
            ' isFolder then does not treat as a folder.
            Select Case b.Type
                Case Bookmark.BookmarkType.Record
                    n.ImageIndex = RecordImageIndex
                Case Bookmark.BookmarkType.Lookup
                    n.ImageIndex = LookupImageIndex
                Case Bookmark.BookmarkType.Query
                    n.ImageIndex = QueryImageIndex
                Case Bookmark.BookmarkType.Folder
                    n.ImageIndex = FolderImageIndex
            End Select
            n.SelectedImageIndex = n.ImageIndex

            ' Style.Color holds an ARGB integer; btnOK_Click writes it back with ToArgb, so the
            ' colour round-trips unchanged.
            n.ForeColor = Color.FromArgb(b.Style.Color)
            If b.Style.Bold Then n.NodeFont = New Font(tvw.Font, FontStyle.Bold)

            TopNode.Nodes.Add(n)
        Next

        If Not curNode Is Nothing Then
            tvw.SelectedNode = curNode
            txtBookmarkName.Tag = curNode
            txtBookmarkName.Text = curNode.Text
        Else
            tvw.SelectedNode = TopNode
            txtBookmarkName.Tag = TopNode
            txtBookmarkName.Text = TopNode.Text
        End If
        ' Puts the caret after the name so typing appends to it.
        If Not txtBookmarkName.Text = String.Empty Then txtBookmarkName.SelectionStart = txtBookmarkName.Text.Length

        tvw.ExpandAll()

        'Load previous width if it is set
        Me.Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.ARRANGEWINDOW_WIDTH, Fenmelix.ACTExpo.ApplicationSettings.Location.User))
        Me.Height = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.ARRANGEWINDOW_HEIGHT, Fenmelix.ACTExpo.ApplicationSettings.Location.User))
    End Sub

    ''' <summary>
    ''' Builds the child nodes of a folder bookmark, in its Children order. Every child that is a
    ''' folder gets the folder icon and is filled recursively, so the tree mirrors any nesting
    ''' depth.
    ''' </summary>
    Private Sub LoopChildren(ByVal TopBookmark As Bookmark, ByVal MainNode As TreeNode, ByRef curNode As TreeNode)
        For Each b As Bookmark In TopBookmark.Children
            Dim n As New TreeNode(b.Text)
            If Not _curBookmark Is Nothing Then
                If b.ID.ToString = _curBookmark.ID.ToString Then curNode = n
            End If
            n.Tag = b
            If b.Type = Bookmark.BookmarkType.Folder Then
                MainNode.Nodes.Add(n)

                n.ImageIndex = FolderImageIndex
                n.SelectedImageIndex = n.ImageIndex

                n.ForeColor = Color.FromArgb(b.Style.Color)
                If b.Style.Bold Then n.NodeFont = New Font(tvw.Font, FontStyle.Bold)

                LoopChildren(b, n, curNode)
            Else
                Select Case b.Type
                    Case Bookmark.BookmarkType.Record
                        n.ImageIndex = RecordImageIndex
                    Case Bookmark.BookmarkType.Lookup
                        n.ImageIndex = LookupImageIndex
                    Case Bookmark.BookmarkType.Query
                        n.ImageIndex = QueryImageIndex
                End Select
                n.SelectedImageIndex = n.ImageIndex

                n.ForeColor = Color.FromArgb(b.Style.Color)
                If b.Style.Bold Then n.NodeFont = New Font(tvw.Font, FontStyle.Bold)

                MainNode.Nodes.Add(n)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the favorites from the tree as it now stands, so moves, deletions and new folders
    ''' take effect only here. Each top-level node with a Bookmark tag receives its node's colour,
    ''' and bold state when a NodeFont exists; otherwise the stored Bold value stays as it was.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim bl As New BookmarkList

        '
        'Save the category name
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NAME_FAVORITES(_tt), TopNode.Text, Fenmelix.ACTExpo.ApplicationSettings.Location.User)

        '
        'Loop on categories
        For Each n As TreeNode In TopNode.Nodes
            ' A node with no tag gives Nothing here and is skipped.
            Dim b As Bookmark = CType(n.Tag, Bookmark)
            If Not b Is Nothing Then
                '
                'Then attach bookmark properties (loops for folders)
                If Not n.NodeFont Is Nothing Then b.Style.Bold = n.NodeFont.Bold
                b.Style.Color = n.ForeColor.ToArgb

                ' Folders must be rebuilt before being added, so their Children reflect the
                ' current child nodes.
                If b.Type = Bookmark.BookmarkType.Folder Then LoopSubNodes(n, b)

                bl.Add(b)
            End If
        Next
        ' Saves the rebuilt list together with the root text stored above; Cancel never reaches
        ' this call.
        Bookmarks.SaveBookmarks(bl, _tt)

        ' Setting DialogResult closes the modal form.
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Clears Children first so the folder holds only the nodes now under it. A folder emptied by
    ''' dragging ends with Children Nothing, because the list is only created when the first child
    ''' is added.
    ''' </summary>
    Private Shared Sub LoopSubNodes(ByVal Node As TreeNode, ByRef bmkParent As Bookmark)
        bmkParent.Children = Nothing
        For Each n As TreeNode In Node.Nodes
            Dim b As Bookmark = TryCast(n.Tag, Bookmark)
            If Not b Is Nothing Then
                If Not n.NodeFont Is Nothing Then b.Style.Bold = n.NodeFont.Bold
                b.Style.Color = n.ForeColor.ToArgb

                If b.Type = Bookmark.BookmarkType.Folder Then LoopSubNodes(n, b)
                If bmkParent.Children Is Nothing Then bmkParent.Children = New BookmarkList
                bmkParent.Children.Add(b)
            End If
        Next
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

#Region "TreeView drag and drop"
    Private Sub tvw_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvw.ItemDrag
        ' The dragged TreeNode itself is the drag data, so the drop handlers receive the same
        ' object and move it in place.
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub tvw_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvw.DragEnter
        ' Nodes are recognised by the TreeNode type-name format; any other data is refused.
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Selects the node under the cursor during the drag, so DragDrop can read the target from
    ''' SelectedNode. The check runs only when the node under the cursor changes.
    ''' </summary>
    Private Sub tvw_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvw.DragOver
        ' Retrieve the client coordinates of the mouse position.
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            ' The variable named selectedNode holds the TreeView, not a node.
            Dim selectedNode As TreeView = CType(sender, TreeView)
            Dim targetPoint As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            Dim targetNode As TreeNode = selectedNode.GetNodeAt(targetPoint)
            If selectedNode.SelectedNode IsNot targetNode Then
                selectedNode.SelectedNode = targetNode
                Dim draggedNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
                ' Walks up from the target; if the dragged node is reached, the target is the node
                ' itself or one of its descendants, and the drop would create a cycle.
                While targetNode IsNot Nothing
                    If targetNode Is draggedNode Then
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                    targetNode = targetNode.Parent
                End While
                e.Effect = DragDropEffects.Move
            End If
        End If
    End Sub

    Private Sub tvw_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvw.DragDrop
        ' Check that there is a TreeNode being dragged, stop method if not.
        If Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then Exit Sub

        ' Get the TreeView raising the event (incase multiple on form).
        Dim selectedTree As TreeView = CType(sender, TreeView)
        ' The dragged node.
        Dim dragNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
        ' The target node.
        Dim newSelected As TreeNode = selectedTree.SelectedNode

        ' A node cannot be dropped on itself or on one of its children.
        Dim checkNode As TreeNode = newSelected
        ' The root cannot be moved; the descendant check is repeated because DragOver only runs it
        ' when the target changes.
        If dragNode Is TopNode Then Exit Sub
        While checkNode IsNot Nothing
            If checkNode Is dragNode Then Exit Sub
            checkNode = checkNode.Parent
        End While

        ' Remove the drag node from its current location.
        dragNode.Remove()

        ' With no node under the cursor, the dragged node goes to the end of the root's children.
        If newSelected Is Nothing Then
            '
            'Drop on an empty zone
            TopNode.Nodes.Add(dragNode)
        Else
            '
            'Drop on something
            If isFolder(newSelected) Then
                '
                'Drop on a folder or not
                newSelected.Nodes.Add(dragNode)
            Else
                ' A non-folder target gets the dragged node inserted before it among its siblings.
                ' Index is read after Remove, so a target at index 2 puts the node at 2 and shifts
                ' the target to 3.
                If Not newSelected.Parent Is Nothing Then
                    newSelected.Parent.Nodes.Insert(newSelected.Index, dragNode)
                Else
                    ' Only the root has no parent, so dropping on the root makes the node its
                    ' first child.
                    newSelected.Nodes.Insert(0, dragNode)
                End If
            End If
        End If

        ' Ensure that the node we have dropped is visible.
        dragNode.EnsureVisible()
        selectedTree.SelectedNode = dragNode
    End Sub

    ''' <summary>
    ''' Accepting nodes on the form lets a node dragged out of the tree reach frmArrange_DragDrop,
    ''' which deletes it.
    ''' </summary>
    Private Sub frmArrange_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Retrieve the client coordinates of the mouse position.
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub frmArrange_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        ' Check that there is a TreeNode being dragged, stop method if not.
        If Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then Exit Sub

        ' The dragged node.
        Dim dragNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
        ' The root has no Tag, so dropping it outside the tree does nothing. Removing a folder
        ' node removes its whole subtree, and the deletion is saved only by OK.
        If Not dragNode.Tag Is Nothing Then
            '
            'Dropped outside of the treeview control : delete favorite
            If TypeOf dragNode.Tag Is Bookmark Then
                If MessageBox.Show($"Are you sure you want to delete the '{CType(dragNode.Tag, Bookmark).Text}' favorite?",
                                   Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                   MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    dragNode.Remove()
                    ' The textbox is rebound to the root so that it no longer points at the
                    ' removed node.
                    tvw.SelectedNode = TopNode
                    txtBookmarkName.Tag = TopNode
                    txtBookmarkName.Text = TopNode.Text
                End If
            End If
        End If
    End Sub
#End Region

#Region "TreeView contextual menu"
    ''' <summary>
    ''' A left click on a folder that is already selected toggles its expansion. Any left click
    ''' binds the textbox to the node, so a later edit renames that node.
    ''' </summary>
    Private Sub tvw_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvw.MouseDown
        Dim n As TreeNode = tvw.GetNodeAt(New Point(e.X, e.Y))

        If n IsNot Nothing Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If isFolder(n) AndAlso n Is tvw.SelectedNode Then
                    If n.IsExpanded Then
                        n.Collapse()
                    Else
                        n.Expand()
                    End If
                End If
                tvw.SelectedNode = n
                txtBookmarkName.Tag = n
                txtBookmarkName.Text = n.Text
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ShowContextualMenu(e)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates a folder bookmark and node, inserts the node before the selected node among its
    ''' siblings, or as a child when the root is selected, and selects the whole name so typing
    ''' replaces it.
    ''' </summary>
    Private Sub btnAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFolder.Click
        Dim b As New Bookmark("New Folder", Bookmark.BookmarkType.Folder, _tt)
        Dim n As New TreeNode("New Folder")

        n.Tag = b
        txtBookmarkName.Text = "New Folder"
        txtBookmarkName.Tag = n
        n.ForeColor = Color.Black
        n.ImageIndex = FolderImageIndex
        n.SelectedImageIndex = n.ImageIndex

        'Add a node after the current one if possible
        If tvw.SelectedNode Is Nothing Then
            TopNode.Nodes.Add(n)
        Else
            If Not tvw.SelectedNode.Parent Is Nothing Then
                tvw.SelectedNode.Parent.Nodes.Insert(tvw.SelectedNode.Index, n)
            Else
                tvw.SelectedNode.Nodes.Add(n)
            End If
        End If
        tvw.SelectedNode = n
        n.EnsureVisible()
        txtBookmarkName.SelectionStart = 0
        txtBookmarkName.SelectionLength = txtBookmarkName.Text.Length
        txtBookmarkName.Focus()
    End Sub

    ''' <summary>
    ''' Indicates whether the node is a folder. Works only for treenode that have an icon since an icon is tied to a type here.
    ''' </summary>
    ''' <param name="n">Node</param>
    ''' <returns>True if the node is a folder.</returns>
    Private Function isFolder(ByVal n As TreeNode) As Boolean
        ' Folder status is read from the icon, not the Tag, so 6 must stay equal to
        ' FolderImageIndex.
        Return n.ImageIndex = 6
    End Function
#End Region

    ''' <summary>
    ''' Runs on every close, including Cancel, so the size is kept even when changes are discarded.
    ''' </summary>
    Private Sub frmArrange_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ARRANGEWINDOW_WIDTH, Width, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ARRANGEWINDOW_HEIGHT, Height, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub

    ''' <summary>
    ''' Copies the edited name to the bound node and to its bookmark. The root has no bookmark, so
    ''' only its text changes, and btnOK_Click saves that text as the category name.
    ''' </summary>
    Private Sub txtBookmarkName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBookmarkName.Validated
        If Not txtBookmarkName.Tag Is Nothing Then
            Dim n As TreeNode = CType(txtBookmarkName.Tag, TreeNode)
            n.Text = txtBookmarkName.Text
            If Not n.Tag Is Nothing Then
                Dim t As Bookmark = TryCast(n.Tag, Bookmark)
                t.Text = txtBookmarkName.Text
            End If
        End If
    End Sub

#Region "TreeView contextual menu"
    Private Sub ShowContextualMenu(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim n As TreeNode = tvw.GetNodeAt(New Point(e.X, e.Y))
        ' Nodes(0) is the root, which has no properties menu.
        If Not n Is tvw.Nodes(0) Then
            If Not n Is Nothing Then
                Dim ctxMenu As New ContextMenuStrip
                ctxMenu.Tag = n
                ' Disposal is posted with BeginInvoke so it runs after the Closed event has
                ' returned, not while the menu is still handling it.
                AddHandler ctxMenu.Closed, Sub(s, a) BeginInvoke(New MethodInvoker(AddressOf ctxMenu.Dispose))

                Dim mnuProperties As New ToolStripMenuItem("Properties...", Nothing, AddressOf mnuProperties_Click)

                ctxMenu.Items.AddRange(New ToolStripItem() {mnuProperties})
                ctxMenu.Show(tvw, New Point(e.X, e.Y))
            End If
        End If
    End Sub


    Private Sub mnuProperties_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctxMnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim ctx As ToolStrip = ctxMnu.GetCurrentParent
        ' The clicked node travels in the menu's Tag, set in ShowContextualMenu, and is passed to
        ' frmProperties.
        Dim tp As TreeNode = TryCast(ctx.Tag, TreeNode)
        If Not tp Is Nothing Then
            Dim devProps As New frmProperties(tp)
            devProps.ShowDialog()
        End If
    End Sub
#End Region

End Class
