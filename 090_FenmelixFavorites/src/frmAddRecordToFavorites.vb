' Adds the record in the current view to that table's favorites as a bookmark, filed under a
' folder the user picks. On load, the table type picks the bookmark list, the folder combo is
' filled, and a default label is built from the selected grid row or the current record. OK
' creates the bookmark, adds it under the chosen folder or at the top level, and saves the list
' for the same table type. tt and curBookmarkList are set on load and reused by LoadFolders and
' OK.
Imports Fenmelix.ACTExpo
Imports Act.Framework
Imports Act.Framework.Contacts

Public Class frmAddRecordToFavorites
    Private tt As ACTFunctions.TableType
    Private curBookmarkList As BookmarkList
    Private curRecord As Object
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' LoadFolders reads tt and curBookmarkList, so both must be set before it runs.
        tt = ACTFunctions.GetTableTypeFromView(ACTAPPL)
        curBookmarkList = Bookmarks.GetBookmarks(tt)
        Dim vt As ACTFunctions.ViewType = ACTFunctions.GetViewType(ACTAPPL.CurrentView)

        LoadFolders()

        ' In a grid view, the first selected row's data source wins; with no grid or no selection,
        ' the current record is used instead.
        If ACTFunctions.GetCurrentViewGenericType(ACTAPPL) = ACTFunctions.GenericViewType.Grid Then
            Dim g = Hack.GetCurrentViewGrid
            If g IsNot Nothing Then
                If g.Rows.Selected.Count > 0 Then
                    Dim r As C1.Win.C1FlexGrid.Row = g.Rows.Selected(0)
                    curRecord = r.DataSource
                End If
            End If
        End If
        If curRecord Is Nothing Then
            curRecord = ACTFunctions.GetCurrentRecord(ACTAPPL)
        End If
        ' curRecord is late-bound, so these members resolve at runtime; LastName "Doe", FirstName
        ' "Jane", company "Acme" gives "Doe, Jane (Acme)".
        If tt = ACTFunctions.TableType.Contacts Then
            If ThisAddon.ApplicationSettings.GetSetting(AppSettings.CONTACTNAMING_USEFULLNAME, ApplicationSettings.Location.User) Then
                txtText.Text = curRecord.FullName
            Else
                txtText.Text = String.Format("{0}, {1}", curRecord.LastName, curRecord.FirstName)
            End If
            If ThisAddon.ApplicationSettings.GetSetting(AppSettings.APPEND_COMPANYNAME, ApplicationSettings.Location.User) Then
                Dim c As Contact = curRecord
                If c.Company <> String.Empty Then
                    txtText.Text &= String.Format(" ({0})", c.Company)
                End If
            End If
        Else
            txtText.Text = curRecord.Name
        End If
        ' Index 0 is the root text entry, so by default the bookmark goes to the top level.
        If cboFolders.SelectedIndex = -1 Then
            cboFolders.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim bk As Bookmark = FavoritesBar.CreateBookmarkForCurrentRecord(tt, txtText.Text)
        ' The root entry is a plain string, not a Bookmark, so choosing it takes the
        ' single-argument Add.
        If TypeOf (cboFolders.SelectedItem) Is Bookmark Then
            curBookmarkList.Add(bk, cboFolders.SelectedItem)
        Else
            curBookmarkList.Add(bk)
        End If
        curBookmarkList.Save(tt)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub LoadFolders()
        cboFolders.Items.Add(Plugin.CurrentDatabaseFavoriteMenu(tt).Text)
        For Each b In curBookmarkList
            If b.Type = Bookmark.BookmarkType.Folder Then
                cboFolders.Items.Add(b)
                LoopSubItems(b)
            End If
        Next
        cboFolders.DisplayMember = "Text"
    End Sub
    ''' <summary>
    ''' Depth-first through folder children only, so each subfolder is listed right after its
    ''' parent.
    ''' </summary>
    Private Sub LoopSubItems(ByVal parent As Bookmark)
        For Each b In parent.Children
            If b.Type = Bookmark.BookmarkType.Folder Then
                cboFolders.Items.Add(b)
                LoopSubItems(b)
            End If
        Next
    End Sub

    Private Sub frmAddRecordToFavorites_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Stored relative to the main window: a left of 300 with the main window at 100 saves 200.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDWINDOW_LEFT, Me.Left - ACTAPPL.Left, ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDWINDOW_TOP, Me.Top - ACTAPPL.Top, ApplicationSettings.Location.User)
    End Sub

    Private Sub chkCompany_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
