' Builds a "Queries" menu in the host application's menu bar. It has commands to open the query
' interface, add a bookmark and arrange the menu, plus one button for each saved query bookmark
' whose file exists. LoadBar is the single rebuild path: each confirmed add, edit, delete or
' arrange saves Plugin.BookmarkList and calls LoadBar again, which swaps the old menu out in
' place. Clicking a bookmark reads criteria from its file and runs the query, waiting for the
' matching list view to open first if it isn't initialized yet. Right-clicking records the button
' in shared state so the context menu handlers know which bookmark to act on.
Imports DevComponents.DotNetBar

Public Class InteractiveAdvancedQueriesMenuBar
    ''' <summary>
    ''' Button last right-clicked. Bookmark_MouseDown sets it and the context menu handlers read it
    ''' later, so they act on the bookmark whose button opened the menu.
    ''' </summary>
    Private Shared curButton As ButtonItem
    ''' <summary>
    ''' Kept so the previous context menu can be disposed before a new one is built.
    ''' </summary>
    Private Shared lastContextMenu As ContextMenuStrip
    ''' <summary>
    ''' Bookmark waiting for its list view to finish opening. Bookmark_Click sets it;
    ''' CurrentViewChanged consumes and clears it.
    ''' </summary>
    Private Shared bmkToLaunchAfterViewLoaded As Bookmark

    ''' <summary>
    ''' Builds a fresh top button on each call and swaps it into the menu bar. When Plugin.MenuBar
    ''' is Nothing, nothing is inserted and the returned button has no sub-items.
    ''' </summary>
    Public Shared Function LoadBar() As ButtonItem
        Dim BarName As String = "InteractiveAdvQueriesMenuBar"
        Dim TopButton As New ButtonItem(BarName, "Queries")
        Dim IndexToInsert As Integer = -1
        Dim i As Integer

        If Plugin.MenuBar IsNot Nothing Then
            'Let's see if our bar is already in the global menubar

            For i = 0 To Plugin.MenuBar.Items.Count - 1
                ' A previous LoadBar left a button with this name; reusing its index keeps the
                ' menu in the same place on reload.
                If Plugin.MenuBar.Items(i).Name = "InteractiveAdvQueriesMenuBar" Then

                    IndexToInsert = i
                    Exit For
                End If
            Next

            'Now we need to check if we found it
            'If it wasn't there we notice that we should insert it before the Help Menu

            If IndexToInsert = -1 Then
                ' First load: take the help menu's position so the insert below pushes help one
                ' slot right. For example, help at 7 moves to 8 and Queries sits at 7.
                For i = 0 To Plugin.MenuBar.Items.Count - 1
                    If Plugin.MenuBar.Items(i).Name = "act-ui://com.act/application/menu/help" Then

                        IndexToInsert = i
                        Exit For
                    End If
                Next
            End If

            'Now we remove our secondary menubar if it's present to insert it back in the menubar

            Try
                ' Drops the old button by name so it isn't duplicated, and any exception is
                ' ignored. Since the old item sat at IndexToInsert, removing it first makes the
                ' insert below land in that same slot.
                Plugin.MenuBar.Items.Remove(BarName)
            Catch ex As Exception

            End Try

            Plugin.MenuBar.Items.Insert(IndexToInsert, TopButton)

            'Now we make all menus for this bar
            'The Add Menu

            Dim mnuNewQuery As New ButtonItem("NewInteractiveQuery", "Open Interactive Advanced Queries...")
            AddHandler mnuNewQuery.Click, AddressOf mnuNew_Click
            TopButton.SubItems.Add(mnuNewQuery)

            'The Query list Menu
            Dim mnuAddQuery As New ButtonItem("Add", "Add Query To Menu...")
            AddHandler mnuAddQuery.Click, AddressOf mnuAdd_Click
            TopButton.SubItems.Add(mnuAddQuery)

            'The arrange menu
            Dim mnuArrangeMenu As New ButtonItem("Add", "Arrange Menu...")
            AddHandler mnuArrangeMenu.Click, AddressOf mnuArrange_Click
            TopButton.SubItems.Add(mnuArrangeMenu)

            ' Bookmark buttons follow the three fixed commands.
            If Plugin.BookmarkList.Count > 0 Then
                ' An exception here stops adding further bookmark buttons, but the commands and
                ' any buttons already added stay in place.
                Try
                    Dim firstOne As Boolean = False
                    'It contains at least one bookmark. Add it a bar

                    For Each bmk As Bookmark In Plugin.BookmarkList

                        ' A bookmark whose query file is missing gets no button; it stays in the
                        ' list.
                        Dim fi As System.IO.FileInfo = New IO.FileInfo(bmk.File)

                        If fi.Exists Then
                            Dim mButton As New ButtonItem(bmk.DisplayName, bmk.DisplayName)
                            ' The bookmark rides in Tag so the click and right-click handlers can
                            ' read it back.
                            mButton.Tag = bmk

                            'If it's the first bookmark, add a line to separate Add menu. If not, add line if needed
                            If firstOne = False Then
                                mButton.BeginGroup = True
                                firstOne = True
                            Else

                                mButton.BeginGroup = bmk.BeginGroup
                            End If

                            AddHandler mButton.Click, AddressOf Bookmark_Click
                            AddHandler mButton.MouseDown, AddressOf Bookmark_MouseDown
                            TopButton.SubItems.Add(mButton)
                        End If

                    Next
                Catch ex As Exception

                End Try
            End If
        End If
        ' Redraws even when MenuBar was Nothing.
        Plugin.ForceBarRedraw()
        Return TopButton
    End Function

    Private Shared Sub mnuAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Always add a new bookmark

        OpenEditWindow(Nothing)
    End Sub

    Private Shared Sub mnuNew_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Plugin.ShowInterface("")
    End Sub

    Private Shared Sub Bookmark_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Nothing runs unless the registration check returns True.
        If Plugin.ThisAddOn.Registration.HasUserClearedAccess(0) = False Then
            Exit Sub
        End If

        Dim bmk As Bookmark = DirectCast(DirectCast(sender, ButtonItem).Tag, Bookmark)

        If bmk IsNot Nothing Then
            Dim fi As System.IO.FileInfo = New IO.FileInfo(bmk.File)

            If fi.Exists = False Then
                MessageBox.Show("Unable to locate the query file to run.", Plugin.ThisAddOn.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else

                ' The file extension picks which list view to check, and the index passed to
                ' InitializedView pairs with the view opened in that branch. Any other extension,
                ' or an already initialized view, falls through and runs the query right away.
                Select Case fi.Extension.ToUpper
                    Case ".QRI"
                        If Plugin.InitializedView(1) = False Then
                            'We need to open the view

                            bmkToLaunchAfterViewLoaded = bmk

                            ' The run is deferred. The handler is attached before the view is
                            ' opened so the view change this causes is caught; then this method
                            ' exits and CurrentViewChanged runs the stored bookmark.
                            AddHandler Plugin.ACTAPPL.CurrentViewChanged, AddressOf CurrentViewChanged

                            Plugin.ACTAPPL.UIContactManager().ShowListView()
                            Exit Sub
                        End If
                    Case ".CRI"
                        If Plugin.InitializedView(2) = False Then
                            'We need to open the view

                            bmkToLaunchAfterViewLoaded = bmk

                            AddHandler Plugin.ACTAPPL.CurrentViewChanged, AddressOf CurrentViewChanged

                            Plugin.ACTAPPL.UICompanyManager().ShowListView()
                            Exit Sub
                        End If
                    Case ".GRI"
                        If Plugin.InitializedView(3) = False Then
                            'We need to open the view

                            bmkToLaunchAfterViewLoaded = bmk

                            AddHandler Plugin.ACTAPPL.CurrentViewChanged, AddressOf CurrentViewChanged

                            Plugin.ACTAPPL.UIGroupManager().ShowListView()
                            Exit Sub
                        End If
                    Case ".ORI"
                        If Plugin.InitializedView(4) = False Then
                            'We need to open the view

                            bmkToLaunchAfterViewLoaded = bmk

                            AddHandler Plugin.ACTAPPL.CurrentViewChanged, AddressOf CurrentViewChanged

                            Plugin.ACTAPPL.UIOpportunityManager.ShowListView()
                            Exit Sub
                        End If

                End Select

                ' An empty criteria list runs nothing and shows no message.
                Dim critArray As List(Of Act.Framework.Lookups.Criteria) = Plugin.GetCriteriasFromFile(fi.FullName)

                If critArray.Count > 0 Then
                    ' fi.Name is the file name with its extension, passed along with the
                    ' bookmark's table type.
                    Plugin.RunQuery(critArray.ToArray, bmk.TableType, fi.Name)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs once per deferral: the handler detaches itself first, so later view changes do not
    ''' rerun the query.
    ''' </summary>
    Private Shared Sub CurrentViewChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'This is used to launch a bookmark when the view wasn't already initialized

        RemoveHandler Plugin.ACTAPPL.CurrentViewChanged, AddressOf CurrentViewChanged

        If bmkToLaunchAfterViewLoaded IsNot Nothing Then
            Dim fi As System.IO.FileInfo = New IO.FileInfo(bmkToLaunchAfterViewLoaded.File)
            Dim critArray As List(Of Act.Framework.Lookups.Criteria) = Plugin.GetCriteriasFromFile(fi.FullName)

            If critArray.Count > 0 Then
                Plugin.RunQuery(critArray.ToArray, bmkToLaunchAfterViewLoaded.TableType, fi.Name)
            End If

            ' Cleared so a later call cannot run a stale bookmark.
            bmkToLaunchAfterViewLoaded = Nothing
        End If
    End Sub

    Private Function GetBookmarkTable(ByVal bmk As Bookmark) As Fenmelix.ACTExpo.ACTFunctions.TableType
        Dim tt As Fenmelix.ACTExpo.ACTFunctions.TableType

        If bmk IsNot Nothing Then
            Dim fi As System.IO.FileInfo = New IO.FileInfo(bmk.File)

        End If

        Return tt
    End Function

    Private Shared Sub Bookmark_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only right-clicks open the menu; left clicks go to Bookmark_Click.
        If e.Button = MouseButtons.Right Then
            curButton = DirectCast(sender, ButtonItem)
            ShowContextualMenu(e)
        End If
    End Sub

    Public Shared Sub ShowContextualMenu(ByVal e As System.Windows.Forms.MouseEventArgs)
        'Used to show a contextual menu on RightClick on a Favorite button

        If curButton.Tag IsNot Nothing And TypeOf (curButton.Tag) Is Bookmark Then
            If lastContextMenu IsNot Nothing Then lastContextMenu.Dispose()
            Dim mnuContainer As New ContextMenuStrip
            lastContextMenu = mnuContainer
            Dim sep As New ToolStripSeparator
            ' These handlers take no parameters; Visual Basic's relaxed delegate conversion lets
            ' them serve as EventHandler.
            Dim mnuEdit As New ToolStripMenuItem("Edit Query...", Nothing, AddressOf mnuEditQuery_Click)
            Dim mnuBkUnfav As New ToolStripMenuItem("Edit Bookmark...", Nothing, AddressOf mnuEditBookmark_Click)
            Dim mnuDeleteBookmark As New ToolStripMenuItem("Delete Bookmark...", Nothing, AddressOf mnuDeleteBookmark_Click)

            mnuContainer.Items.AddRange(New ToolStripItem() {mnuEdit, sep, mnuBkUnfav, mnuDeleteBookmark})
            ' The mouse coordinates from the right-click are passed with the button's container
            ' control, placing the menu where the click happened.
            mnuContainer.Show(curButton.ContainerControl, New Drawing.Point(e.X, e.Y))
        End If
    End Sub

    Private Shared Sub mnuEditBookmark_Click()
        OpenEditWindow(DirectCast(curButton.Tag, Bookmark))
    End Sub

    Private Shared Sub mnuDeleteBookmark_Click()
        ' Removes the bookmark, saves the list, then rebuilds the menu so the deleted button
        ' disappears.
        Plugin.BookmarkList.Remove(DirectCast(curButton.Tag, Bookmark))
        Plugin.BookmarkList.Save()
        LoadBar()
    End Sub

    ''' <summary>
    ''' Nothing means add a new bookmark; otherwise the given one is edited. On Cancel nothing is
    ''' saved or rebuilt, and the form is disposed either way.
    ''' </summary>
    Private Shared Sub OpenEditWindow(ByVal bmk As Bookmark)
        Dim frm As New frmAddBookmark(bmk)

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            If bmk IsNot Nothing Then
                For i As Integer = 0 To Plugin.BookmarkList.Count - 1
                    ' Is compares references, so only the exact instance being edited is replaced,
                    ' even if another entry has equal contents.
                    If Plugin.BookmarkList(i) Is bmk Then
                        Plugin.BookmarkList(i) = frm.ReturnedBookmark
                    End If
                Next

                Plugin.BookmarkList.Save()
            Else
                Plugin.BookmarkList.Add(frm.ReturnedBookmark)
                Plugin.BookmarkList.Save()
            End If

            LoadBar()
        End If
        frm.Dispose()
    End Sub

    Private Shared Sub mnuArrange_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New frmArrange

        ' Only on OK does this handler save the list and rebuild the bar.
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            'Save The new List
            Plugin.BookmarkList.Save()

            'Reload the bar

            LoadBar()
        End If
        frm.Dispose()
    End Sub

    Private Shared Sub mnuEditQuery_Click()
        ' Passes the bookmark's file path to the query editor; curButton comes from the last
        ' right-click.
        Plugin.EditQuery(DirectCast(curButton.Tag, Bookmark).File)
    End Sub
End Class
