' The tree starts with the root node, whose Tag is the root's metadata, and its sub-folders.
' Selecting a deeper node fetches that folder and adds its own sub-folders, so the tree grows one
' level at a time. OK returns the Tag of whichever node is selected.
Imports Fenmelix.DropboxPlugin.DropNet

''' <summary>
''' Browses the Dropbox folders (a folder's sub-folders are read when it is selected); OK returns the
''' selected folder in ReturnedFolder, the root's path being "/".
''' </summary>
Public Class frmSelectRemoteFolder
    Inherits Form

    Friend ReturnedFolder As Models.MetaData
    Friend WithEvents TreeView1 As New TreeView With {.Location = New Point(12, 38), .Size = New Size(300, 220)}
    Private ReadOnly txtCurrentDefault As New TextBox With {.Location = New Point(12, 10), .Width = 300, .ReadOnly = True}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(156, 266)}
    Private WithEvents btnCancel As New Button With {.Text = "Cancel", .Location = New Point(237, 266), .DialogResult = DialogResult.Cancel}

    Sub New(currentDefaultPath As String)
        Text = "Select the Dropbox folder"
        ClientSize = New Size(324, 298)
        Controls.AddRange({txtCurrentDefault, TreeView1, btnOK, btnCancel})
        txtCurrentDefault.Text = currentDefaultPath
    End Sub

    Private Sub frmSelectRemoteFolder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim root = Plugin.GetRemoteFile("/")
        ' With no root there is no node at all, so OK can only report that no folder is selected.
        If root Is Nothing Then Return
        Dim node = TreeView1.Nodes.Add("Dropbox Root")
        node.Tag = root
        AddFolders(node, root)
    End Sub

    Private Sub AddFolders(node As TreeNode, folder As Models.MetaData)
        ' Only folders become nodes; files in the listing are skipped.
        For Each f In folder.Contents.Where(Function(x) x.Is_Dir)
            node.Nodes.Add(f.Name).Tag = f
        Next
        node.Expand()
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' The root is filled on load. A folder with no sub-folders keeps zero child nodes, so it
        ' is fetched again each time it is selected.
        If e.Node.Parent IsNot Nothing AndAlso e.Node.Nodes.Count = 0 Then
            AddFolders(e.Node, Plugin.GetRemoteFile(CType(e.Node.Tag, Models.MetaData).Path))
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If TreeView1.SelectedNode Is Nothing Then
            MessageBox.Show("You need to select a folder!", Plugin.thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ReturnedFolder = CType(TreeView1.SelectedNode.Tag, Models.MetaData)
        DialogResult = DialogResult.OK
    End Sub
End Class
