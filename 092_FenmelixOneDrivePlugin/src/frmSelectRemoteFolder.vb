''' <summary>
''' Lets the user pick a OneDrive folder, with the current default path shown read-only. Fetching is
''' put off to a one-shot timer after the form loads; it gets the top-level items through
''' Plugin.CurrentClient and lists the folders and albums under a root node. Subfolders are fetched
''' only when a node is first selected, and each node's Tag holds its Model.File. On OK, after a
''' confirmation for public or private folders, the chosen file and a "&gt;"-joined path built from
''' the ancestor tags go into the Friend fields before the dialog result is set.
''' </summary>
Public Class frmSelectRemoteFolder
	''' <summary>
	''' Set only when OK is pressed on a tagged node; the untagged root returns OK without touching
	''' these fields.
	''' </summary>
	Friend ReturnedFolder As Model.File
	Friend ReturnedFolderPath As String

	''' <summary>
	''' Holds ancestor names added by GetCompletePath, nearest parent first.
	''' </summary>
	Private lstNodesName As New List(Of String)

	Sub New(ByVal currentDefaultPath As String)
		InitializeComponent()
		txtCurrentDefault.Text = currentDefaultPath
		txtCurrentDefault.ReadOnly = True
	End Sub

	Private Sub frmSelectRemoteFolder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' A 100 ms timer lets the form paint before the network call blocks the UI thread.
		Dim t As New Timer
		t.Interval = 100
		AddHandler t.Tick, AddressOf tmr_tick
		t.Enabled = True

		Me.Cursor = Cursors.WaitCursor
	End Sub

	Private Sub tmr_tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' Disabling the timer first makes the fetch run once.
		CType(sender, Timer).Enabled = False

		' No client when the sign-in was not completed: the tree stays empty.
		Dim lst As List(Of Model.File) = Plugin.CurrentClient?.GetContents("/me/SkyDrive")
		If lst IsNot Nothing Then LoadTreeview(lst)
		lbStatus.Visible = False

		Me.Cursor = Cursors.Default
	End Sub

	Public Sub LoadTreeview(ByVal fileList As List(Of Model.File))
		TreeView1.Nodes.Clear()

		Dim tnRoot As New TreeNode("OneDrive Root")
		TreeView1.Nodes.Add(tnRoot)

		'Do nothing with the "me" folder; go right to the child folders.
		For Each tmpFile As Model.File In fileList
			If tmpFile.Type = "folder" Or tmpFile.Type = "album" Then 'enumerates only folders
				' The label shows "Name (Access)", and the Tag keeps the Model.File for later
				' lookups.
				Dim tmpNode As Object = tnRoot.Nodes.Add(String.Format("{0} ({1})", tmpFile.Name, tmpFile.Shared_With.Access))
				tmpNode.Tag = tmpFile
			End If
		Next
	End Sub

	Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
		If e.Node IsNot Nothing Then
			lbStatus.Visible = True
			If e.Node.Tag IsNot Nothing Then
				Dim fileObj As Model.File = CType(e.Node.Tag, Model.File)

				' Children are fetched only while a node has none, so an expanded branch is not
				' rebuilt. A folder with no subfolders is fetched again on each selection.
				If (fileObj.Type = "folder" Or fileObj.Type = "album") And e.Node.Nodes.Count = 0 Then 'avoids delete and recreate sub-tree
					For Each SubFolder As Model.File In If(Plugin.CurrentClient.GetContents(fileObj.Id), New List(Of Model.File))
						If SubFolder.Type = "folder" Or SubFolder.Type = "album" Then
							Dim tmpNode As Object = e.Node.Nodes.Add(String.Format("{0} ({1})", SubFolder.Name, SubFolder.Shared_With.Access))
							tmpNode.Tag = SubFolder
						End If
					Next
					e.Node.Expand()
				End If
			End If
			lbStatus.Visible = False
		End If
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		If TreeView1.SelectedNode Is Nothing Then
			MessageBox.Show("You need to select a folder!", Plugin.thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			If TreeView1.SelectedNode.Tag IsNot Nothing Then
				Dim returnedFile As Model.File = CType(TreeView1.SelectedNode.Tag, Model.File)
				If returnedFile.Shared_With.Access = "Public" Then
					' Button2 makes "No" the default, and Exit Sub leaves the dialog open.
					If MessageBox.Show("This folder is a public folder. This means that any file uploaded to this folder will be visible by anyone. Are you sure you want to continue?", Plugin.thisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
				ElseIf returnedFile.Shared_With.Access = "Just me" Then
					If MessageBox.Show("This folder is a private folder. This means that any file uploaded to this folder will only be accessible by you. This will be an issue if you are in a multi-user environment. Are you sure you want to continue?", Plugin.thisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
				End If

				ReturnedFolder = returnedFile
				' For C under B under A, this gives "A>B>C". Directly under the root, the prefix
				' is Nothing, so the path is just the name.
				ReturnedFolderPath = String.Format("{0}{1}", GetCompletePath(TreeView1.SelectedNode), returnedFile.Name)
			End If
			Me.DialogResult = Windows.Forms.DialogResult.OK
		End If
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
	End Sub

	Private Function GetCompletePath(ByVal treeNode As TreeNode) As String
		Dim resultPath As String = Nothing

		' Recursion stops at the untagged root node. Prepending each collected name turns the list
		' (B, then A) into "A>B>".
		Dim node As TreeNode = treeNode.Parent
		If node IsNot Nothing AndAlso node.Tag IsNot Nothing Then
			lstNodesName.Add(CType(node.Tag, Model.File).Name)
			resultPath = GetCompletePath(node)
		Else
			For Each sNode As String In lstNodesName
				resultPath = String.Format("{0}>{1}", sNode, resultPath)
			Next
		End If

		Return resultPath
	End Function

	Private Sub txtCurrentDefault_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCurrentDefault.KeyDown
		' Blocks all typing, together with ReadOnly.
		e.Handled = True
		e.SuppressKeyPress = True
	End Sub
End Class
