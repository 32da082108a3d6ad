Imports Act.Framework
Imports Act.Framework.Groups
Imports Act.Framework.Contacts
Imports Microsoft.Win32
Imports Fenmelix.Act.Controls
Imports Act.Shared.Collections

''' <summary>
''' Main form for the AddToGroups2005 application
''' </summary>
Public Class frmMain
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' One list of groups per hierarchy level, indexed by HierarchyLevel. The array starts with a
  ''' single empty slot and grows in the load loop's Catch block whenever a deeper level turns up.
  ''' </summary>
  Dim aList() As ArrayList = New ArrayList(0) {}
  Dim aNodes() As ArrayList = New ArrayList(0) {}
  Dim sc(1) As SortCriteria
  Dim gpListAllGroups As GroupList
  Dim curContact As Contact
  Dim gpOriginalGroups() As Group
  Dim scGroups(0) As SortCriteria

  '--------------------------------------------------------------------------------------
  ' Name: New
  '
  ' Notes: Restores the saved window state and dimensions
  '--------------------------------------------------------------------------------------
  Public Sub New()
    MyBase.New()

    InitializeComponent()

    ' restore dimensions
    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
    ' A stored value of 2 is FormWindowState.Maximized. A missing value reads as 0, and a stored
    ' Minimized (1) opens as Normal.
    If Key.GetValue("WindowState", 0) = 2 Then
      Me.WindowState = FormWindowState.Maximized
    Else
      Me.WindowState = FormWindowState.Normal
      ' Without a stored size, the form opens at 528 by 544.
      If Key.GetValue("Width") Is Nothing Then
        Me.Width = 528
        Me.Height = 544
      Else
        Me.Width = CInt(Key.GetValue("Width"))
        Me.Height = CInt(Key.GetValue("Height"))
      End If
    End If
  End Sub

  '--------------------------------------------------------------------------------------
  ' Name:          frmMain_Load
  ' Arguments:     sender (automatic)
  '                e (automatic)
  ' Date Created:  Unknown
  ' Common Tasks:  2008-02-27 - Stop using menus for top groups
  ' 2009-09-22 - Use Act.Framework directly instead of Act.Framework.Plugin*
  '--------------------------------------------------------------------------------------
  Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    '''''''''''''''''''''''''''''''''''''''''''''''
    'Dimension and initialize our memory variables
    ''''''''''''''''''''''''''''''''''''''''''''''
    Dim al As New ArrayList
    Dim an As New ArrayList
    Dim nd As TreeNode

    Dim iGroup As Int32
    Dim iSubGroup As Int32

    'Read all of the groups
    Dim fd As GroupFieldDescriptor = ACTAPP.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME")
    ' Groups are sorted by name, so nodes keep name order within each level.
    Me.scGroups(0) = New SortCriteria(fd, System.ComponentModel.ListSortDirection.Ascending)
    gpListAllGroups = ACTFM.Groups.GetGroups(Me.scGroups)

    ''''''''''''''''''''''''''''''''''''''
    'Cycle through our groups list, build our nodes, and copy them into
    'our arrayList array
    'Our nodes are orgainzed as follows:
    '               aNodes(0)
    '               aNodes(1)
    '               aNodes(2)
    '               ..
    '               aNodes(n)
    ''''''''''''''''''''''''''''''''''''''
    For iGroup = 0 To gpListAllGroups.Count - 1
      nd = New TreeNode(gpListAllGroups(iGroup).Name)
      nd.Tag = gpListAllGroups(iGroup)
      Try
        ' The Add throws when this level's slot is still Nothing or lies past the array's bound.
        ' The Catch then widens both arrays if needed and starts this level's list with the
        ' current group. Later groups at the same level take the plain Add path.
        aList(gpListAllGroups(iGroup).HierarchyLevel).Add(gpListAllGroups(iGroup))
        aNodes(gpListAllGroups(iGroup).HierarchyLevel).Add(nd)
      Catch ex As Exception
        If gpListAllGroups(iGroup).HierarchyLevel > aList.GetUpperBound(0) Then
          ReDim Preserve aList(gpListAllGroups(iGroup).HierarchyLevel)
          ReDim Preserve aNodes(gpListAllGroups(iGroup).HierarchyLevel)
        End If

        aList(gpListAllGroups(iGroup).HierarchyLevel) = New ArrayList
        aList(gpListAllGroups(iGroup).HierarchyLevel).Add(gpListAllGroups(iGroup))
        aNodes(gpListAllGroups(iGroup).HierarchyLevel) = New ArrayList
        aNodes(gpListAllGroups(iGroup).HierarchyLevel).Add(nd)
      End Try
    Next

    ''''''''''''''''''''''''''''''''''''
    'OK, now let's layout the tree, item by item
    'This only mimics the act treeview because this arraylist object
    'is much easier to work with.
    ''''''''''''''''''''''''''''''''''''
    If aNodes.GetUpperBound(0) = 0 Then
      ' With no groups at all, level 0 never got a list and the tree stays empty.
      If Not aNodes(0) Is Nothing Then
        For iGroup = 0 To aNodes(0).Count - 1
          Me.tvwGroups.Nodes.Add(aNodes(0)(iGroup))
        Next
      End If
    Else
      Dim al2 As ArrayList
      Dim al3 As ArrayList
      Dim nArray() As TreeNode
      ' Levels are rebuilt from the second-deepest up to 0, so each child node already carries
      ' its own children before its parent wraps it. With levels 0 to 2, pass 1 nests level-2
      ' nodes under level-1 nodes, then pass 0 nests those rebuilt level-1 nodes under level-0
      ' nodes.
      For iGroup = aNodes.GetUpperBound(0) - 1 To 0 Step -1
        al2 = aNodes(iGroup)
        al3 = aNodes(iGroup + 1)

        For iSubGroup = 0 To al2.Count - 1
          Dim gp As Group = al2(iSubGroup).Tag

          ''''''''''''''''''''''''''''''''''''''
          'Do we have subgroups?
          ''''''''''''''''''''''''''''''''''''''
          If gp.HasSubGroups Then
            ' nArray always keeps one spare slot past the last match, and the ReDim after the
            ' loop trims it. Two matches leave the bound at 2, trimmed to 1. No matches trim it
            ' to -1, an empty array.
            ReDim nArray(0)
            Dim iSub As Int32

            'Create an array of any nodes that have this group as a parent group
            For iSub = 0 To al3.Count - 1
              ' Parent and group IDs are compared as strings.
              If al3.Item(iSub).Tag.ParentID.ToString = gp.ID.ToString Then
                nArray(nArray.GetUpperBound(0)) = al3.Item(iSub)
                ReDim Preserve nArray(nArray.GetUpperBound(0) + 1)
              End If
            Next
            ReDim Preserve nArray(nArray.GetUpperBound(0) - 1)

            'Create our node and add the array of subgroups to it
            al2.Item(iSubGroup) = New System.Windows.Forms.TreeNode(gp.Name, nArray)
            al2.Item(iSubGroup).tag = gp
          End If

        Next
      Next

      For iGroup = 0 To aNodes(0).Count - 1
        Me.tvwGroups.Nodes.Add(aNodes(0)(iGroup))
      Next

      ' The empty Catch covers a tree with no nodes, where Nodes(0) throws.
      Try
        If Me.tvwGroups.Nodes(0).Text <> "" Then
          Me.tvwGroups.SelectedNode = Me.tvwGroups.Nodes(0)
        End If
      Catch e1 As Exception

      End Try
    End If


    ' Items are Group objects, and the list shows their Name.
    Me.lstIn.DisplayMember = "Name"

    '''''''''''''''''''''''''''''''''''''''''
    'Get the contact
    '''''''''''''''''''''''''''''''''''''''''
    Me.curContact = ACTAPP.ApplicationState.CurrentContact

    '''''''''''''''''''''''''''''''''''''''''
    'Get a list of groups which it belongs to
    '''''''''''''''''''''''''''''''''''''''''
    Dim gpList As ContactList
    ' Membership is found by loading every group's contacts, so the cost grows with the number
    ' and size of groups.
    For iGroup = 0 To Me.gpListAllGroups.Count - 1
      gpList = Me.gpListAllGroups(iGroup).GetContacts(Nothing)
      If gpList.Contains(Me.curContact) Then
        Me.lstIn.Items.Add(Me.gpListAllGroups(iGroup))
      End If
    Next

    ' If the contact is in no group, gpOriginalGroups stays Nothing. btnOK_Click checks for that
    ' before its removal loop.
    If Me.lstIn.Items.Count > 0 Then
      ReDim Me.gpOriginalGroups(Me.lstIn.Items.Count - 1)
      For iGroup = 0 To Me.lstIn.Items.Count - 1
        Me.gpOriginalGroups(iGroup) = CType(Me.lstIn.Items.Item(iGroup), Group)
      Next
    End If

    Me.tvwGroups.Focus()
  End Sub

  ''''''''''''''''''''''''''''''''''''
  ' Name:           btnCancel_Click
  ' Arguments:      sender (automatic)
  '                 e (automatic)
  ' Date Created:   Unknown
  ' Common Tasks:   None
  ''''''''''''''''''''''''''''''''''''
  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  ''''''''''''''''''''''''''''''''''''
  ' Name:           btnOK_Click
  ' Arguments:      sender (automatic)
  '                 e (automatic)
  ' Date Created:   Unknown
  ''''''''''''''''''''''''''''''''''''
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

    'First, let's remove this contact from any groups which were originally contained
    'in the original list but were removed by the user
    If Not Me.gpOriginalGroups Is Nothing Then
      Dim iGroup As Int32
      ' Removals run before additions. Contains works by object identity, which holds because
      ' list items and drag payloads are the same Group objects taken from gpListAllGroups.
      For iGroup = 0 To Me.gpOriginalGroups.GetUpperBound(0)
        If Not Me.lstIn.Items.Contains(Me.gpOriginalGroups(iGroup)) Then
          Me.RemoveContactFromGroup(Me.curContact, Me.gpOriginalGroups(iGroup))
        End If
      Next
    End If

    'Now let's loop through our list of groups and add this contact to
    'each group

    If Me.lstIn.Items.Count > 0 Then
      Dim iGroup As Int32
      Dim gp As Group
      Dim gpList As ContactList

      For iGroup = 0 To Me.lstIn.Items.Count - 1
        gp = CType(Me.lstIn.Items(iGroup), Group)
        gpList = gp.GetContacts(Nothing)

        ' Groups that already hold the contact are skipped, so it is only appended to groups it
        ' is not yet in.
        If Not gpList.Contains(Me.curContact) Then
          Me.AddContactToGroup(Me.curContact, gp)
        End If
      Next
    End If

    Me.Close()

  End Sub

  ''''''''''''''''''''''''''''''''''''
  ' Name:           AddContactToGroup
  ' Arguments:      Contact, group
  ' Date Created:   Unknown
  ' Common Tasks:   2006-02-24 - Add ability to add through more than one level in 
  '                              the hierarchy
  ' 2009-09-22 - Use Act.Framework directly instead of Act.Framework.Plugin*
  '''''''''''''''''''''''''''''''''''
  Private Sub AddContactToGroup(ByVal Contact As Contact, ByVal group As Group)
    Dim contacts As ContactList

    ''''''''''''''''''''''''''''''''''
    'Add our contact
    ''''''''''''''''''''''''''''''''''
    contacts = ACTAPP.ActFramework.Contacts.GetContactAsContactList(Me.curContact)
    group.AppendStaticContacts(contacts)
    ' Each group is saved and the view refreshed once per changed group.
    group.Update()
    ACTAPP.CurrentView.RefreshView()
  End Sub

  ''''''''''''''''''''''''''''''''''''
  ' Name:           RemoveContactFromGroup
  ' Arguments:      contact, group
  ' Date Created:   Unknown
  ' Common Tasks:   2006-02-24 - Add ability to add through more than one level in 
  '                              the hierarchy
  ' 2009-09-22 - Use Act.Framework directly instead of Act.Framework.Plugin*
  '''''''''''''''''''''''''''''''''''
  Private Sub RemoveContactFromGroup(ByVal contact As Contact, ByVal group As Group)
    Dim list As ContactList

    'Get a list of all the contacts for this group
    Dim contacts As ContactList = group.GetContacts(Nothing)

    ''''''''''''''''''''''''''''''''''
    'Exclude our contact
    ''''''''''''''''''''''''''''''''''

    Dim contList As ContactList = ACTAPP.ActFramework.Contacts.GetContactAsContactList(curContact)
    list = ExtractList(contacts, contList)


    ''''''''''''''''''''''''''''''''''
    'Now let's store the remaining contacts
    ''''''''''''''''''''''''''''''''''
    If list.Count > 0 Then
      group.SetStaticContacts(list)
    Else
      group.ClearStaticContacts()
    End If
    group.Update()
    ACTAPP.CurrentView.RefreshView()
  End Sub

  ''''''''''''''''''''''''''''''''''''
  ' Name:           tvwGroups_MouseDown
  ' Arguments:      sender (automatic)
  '                 e (automatic)
  ' Date Created:   Unknown
  ' Common Tasks:   2008-02-27 - Tempered error handling
  ''''''''''''''''''''''''''''''''''''
  Private Sub tvwGroups_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwGroups.MouseDown
    Dim t As TreeNode
    Dim tv As System.Windows.Forms.TreeView
    tv = CType(sender, TreeView)

    ' GetNodeAt returns Nothing over empty space. Reading t.Tag then throws, and the empty Catch
    ' swallows it, so no drag starts.
    t = tv.GetNodeAt(e.X, e.Y)
    Try
      tv.SelectedNode = t
      ' The drag carries the Group stored in the node's Tag, not the node itself.
      tv.DoDragDrop(t.Tag, DragDropEffects.Copy)
    Catch ex As Exception

    End Try


  End Sub

  ''''''''''''''''''''''''''''''''''''
  ' Name:           lst_DragEnter
  ' Arguments:      sender (automatic)
  '                 e (automatic)
  ' Date Created:   Unknown
  ' Common Tasks:   None
  ''''''''''''''''''''''''''''''''''''
  Private Sub lst_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstIn.DragEnter
    Dim lst As System.Windows.Forms.ListBox = CType(sender, ListBox)


    ' A group that is already listed gets no drop effect, so each group appears at most once.
    If lst.Items.Contains(e.Data.GetData("Act.Framework.Groups.Group")) Then
      e.Effect = DragDropEffects.None
    Else
      e.Effect = DragDropEffects.Copy

    End If

  End Sub

  ''''''''''''''''''''''''''''''''''''
  ' Name:           lst_DragDrop
  ' Arguments:      sender (automatic)
  '                 e (automatic)
  ' Date Created:   Unknown
  ' Common Tasks:   None
  ''''''''''''''''''''''''''''''''''''
  Private Sub lst_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstIn.DragDrop
    Dim lst As System.Windows.Forms.ListBox = CType(sender, ListBox)
    Dim i As Integer
    ' lstIn is sorted, so the returned index, not the end of the list, is where the new item
    ' landed.
    i = lst.Items.Add(e.Data.GetData("Act.Framework.Groups.Group"))
    lst.SelectedIndex = i
  End Sub

  ''''''''''''''''''''''''''''''''''''
  ' Name:           btnCancel_Click_1
  ' Arguments:      sender (automatic)
  '                 e (automatic)
  ' Date Created:   Unknown
  ' Common Tasks:   2008-03-31 - Close w/o saving when pressing the cancel button
  ''''''''''''''''''''''''''''''''''''
  Private Sub btnCancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  ''''''''''''''''''''''''''''''''''''
  ' Name:           frmMain_Closed
  ' Arguments:      sender (automatic)
  '                 e (automatic)
  ' Date Created:   Unknown
  ' Common Tasks:   2009-10-14 - Use CU key
  ''''''''''''''''''''''''''''''''''''
  Private Sub frmMain_Closed(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles MyBase.Closed
    ' save dimensions
    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
    Key.SetValue("Width", Me.Width)
    ' Height is stored 20 pixels below the current height, so 544 is saved as 524. The
    ' constructor applies the stored value unchanged.
    Key.SetValue("Height", Me.Height - 20)
    ' Stored as an integer to match the comparison in the constructor.
    Key.SetValue("WindowState", CType(Me.WindowState, Integer))
  End Sub


  Private Sub mnuManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuManual.Click
    Try
      ' Opens the manual with whatever program the system associates with PDF files.
      System.Diagnostics.Process.Start(cAppPath & "\Manual_AddToGroups2005.pdf")
    Catch ex As Exception
      MessageBox.Show("Unable to open the manual. " & _
        "Either the file is missing or Acrobat Reader is not installed on this machine.", _
        cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Try
  End Sub

  Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
    Dim frmA As FormAboutReg = New FormAboutReg(cAppName, cAppVersion)
    frmA.ShowDialog()
  End Sub

  Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
    ' Clearing the list and pressing OK removes the contact from every group it was originally
    ' in.
    Me.lstIn.Items.Clear()
  End Sub

  Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
    Me.lstIn.Items.Remove(Me.lstIn.SelectedItem)
  End Sub

  Private Sub lstIn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstIn.SelectedIndexChanged
    ' Remove is enabled only while exactly one item is selected.
    If Me.lstIn.SelectedItems.Count = 1 Then
      Me.btnRemove.Enabled = True
    Else
      Me.btnRemove.Enabled = False
    End If
  End Sub
End Class
