' Saves the records of the current list view as a new favorite of that view's record kind. Loading
' gathers the folders, any selected grid rows and the current lookup's SQL, then preselects an
' option: selected records, else query when SQL exists, else static lookup. OK builds a Bookmark
' with a new ID and a Lookup holding either record IDs or SQL, plus the list's sort order. It
' saves both, files the bookmark under the chosen folder or at the root, and saves the kind's
' bookmark list.
Imports DevComponents
Imports DevComponents.DotNetBar
Imports Act
Imports Act.Shared.Collections
Imports Fenmelix.ACTExpo

Public Class frmAddLookupToFavorites
  Private tt As ACTFunctions.TableType
  Private CurrentDynamicLookupSQLQuery As String
  Private lstSelectedIDs As New List(Of String)
  Private curBookmarkList As BookmarkList


  Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    tt = ACTFunctions.GetTableTypeFromView(Plugin.ACTAPPL)
    curBookmarkList = Bookmarks.GetBookmarks(tt)
    Dim viewType = ACTFunctions.GetViewType(Plugin.ACTAPPL.CurrentView)

    LoadFolders()

    '---------------------------------------------
    'liste en cours
    '---------------------------------------------
    If ACTFunctions.GetCurrentViewGenericType(Plugin.ACTAPPL) = ACTFunctions.GenericViewType.Selection Then
      Dim currdgr = Hack.GetCurrentViewGrid()
      If currdgr Is Nothing = False Then
        ' Zero or one selected row leaves the ID list empty and disables the selected-records
        ' option.
        If currdgr.Rows.Selected.Count > 1 Then
          For Each row As C1.Win.C1FlexGrid.Row In currdgr.Rows.Selected
            Dim ds = row.DataSource
            If ds Is Nothing = False Then
              lstSelectedIDs.Add(ds.ID.ToString())
            End If
          Next
        Else
          rbSelectedRecords.Enabled = False
        End If
      End If
      ' Counted after skipping rows without a data source, so 3 selected rows with one unbound
      ' give "(2 records)".
      If lstSelectedIDs.Count > 1 Then
        rbSelectedRecords.Enabled = True
        rbSelectedRecords.Text &= String.Format(" ( {0} record{1})", lstSelectedIDs.Count, IIf(lstSelectedIDs.Count > 1, "s", ""))
      End If
    Else
      rbSelectedRecords.Enabled = False

    End If


    Dim reclist = ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL)
    If reclist Is Nothing = False Then
      rbStaticLookup.Text &= String.Format(" ({0} record{1})", reclist.Count, IIf(reclist.count > 1, "s", ""))
      CurrentDynamicLookupSQLQuery = Hack.GetCurrentDynamicLookupSQLQuery()
    End If

    If rbSelectedRecords.Enabled = True Then
      rbSelectedRecords.Checked = True
    Else
      If CurrentDynamicLookupSQLQuery <> String.Empty Then
        rbQuery.Enabled = True
        rbQuery.Checked = True
        rbStaticLookup.Checked = False
      Else
        rbQuery.Enabled = False
        rbStaticLookup.Checked = True
      End If
    End If

    ' Index 0 is the root menu's text (a String, not a Bookmark), so the favorite goes to the root
    ' unless a folder is picked.
    If cboFolders.SelectedIndex = -1 Then
      cboFolders.SelectedIndex = 0
    End If

    ' The timestamp choice is remembered per record kind and written back on OK.
    chkTS.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.APPENDTS_LOOKUP(tt), ACTExpo.ApplicationSettings.Location.Classic)

  End Sub

  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.APPENDTS_LOOKUP(tt), chkTS.Checked, ACTExpo.ApplicationSettings.Location.Classic)

    Dim b As New Bookmark()
    b.ID = Guid.NewGuid
    b.Table = tt

    Dim l As New Lookup
    If rbStaticLookup.Checked Then
      b.Type = Bookmark.BookmarkType.Lookup
      Dim srl = ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL)
      If srl Is Nothing = False Then
        ' Record-list keys are Guids; they are stored as strings and turned back into Guids when
        ' the favorite is opened.
        For Each lk In srl.Keys
          Dim g As Guid = CType(lk, Guid)
          l.IDList.Add(g.ToString)
        Next
      End If

      ' With the count setting on, "Leads" over 12 records becomes "Leads (12)"; a checked
      ' timestamp then appends " - " and the current time in general format.
      If Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.APPENDCOUNT_LOOKUP(tt), ACTExpo.ApplicationSettings.Location.Classic) Then
        b.Text = String.Format("{0} ({1})", txtText.Text, l.IDList.Count)
      Else
        b.Text = txtText.Text
      End If

      If chkTS.Checked Then
        b.Text = String.Format("{0} - {1}", b.Text, Format(Now, "g"))
      End If

    ElseIf rbSelectedRecords.Checked Then
      b.Type = Bookmark.BookmarkType.Lookup
      l.IDList = lstSelectedIDs

      If Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.APPENDCOUNT_LOOKUP(tt), ACTExpo.ApplicationSettings.Location.Classic) Then
        b.Text = String.Format("{0} ({1})", txtText.Text, l.IDList.Count)
      Else
        b.Text = txtText.Text
      End If

      If chkTS.Checked Then
        b.Text = String.Format("{0} - {1}", b.Text, Format(Now, "g"))
      End If

    ElseIf rbQuery.Checked Then
      b.Type = Bookmark.BookmarkType.Query
      ' The SQL is read again at click time rather than reused from loading; query favorites get
      ' neither count nor timestamp.
      l.SQL = Hack.GetCurrentDynamicLookupSQLQuery()
      b.Text = txtText.Text
    End If


    ' Sort criteria are kept by property name and order for every option; FavoritesMenu.Open maps
    ' the names back to field descriptors.
    Dim rl = ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL)
    If rl Is Nothing = False AndAlso rl.SortCriteria Is Nothing = False Then
      For Each sc As Act.Shared.Collections.SortCriteria In rl.SortCriteria
        l.SortCriteriaList.Add(New Fenmelix.Favorites.SortCriteria(sc.Property.Name, sc.Order))
      Next
    End If

    Lookups.SaveLookup(l, b)
    If TypeOf cboFolders.SelectedItem Is Bookmark Then
      curBookmarkList.Add(b, DirectCast(cboFolders.SelectedItem, Bookmark))
    Else
      curBookmarkList.Add(b, Nothing)
    End If
    curBookmarkList.Save(tt)
    Me.DialogResult = DialogResult.OK
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.DialogResult = DialogResult.Cancel
  End Sub

  ''' <summary>
  ''' The list shows the root entry, then all folders depth-first, each parent before its children;
  ''' DisplayMember shows each Bookmark's Text.
  ''' </summary>
  Private Sub LoadFolders()
    cboFolders.Items.Add(Plugin.CurrentDatabaseFavoriteMenu(tt).Text)

    For Each f In curBookmarkList
      If f.Type = Bookmark.BookmarkType.Folder Then
        cboFolders.Items.Add(f)
        LoopSubItems(f)
      End If
    Next

    cboFolders.DisplayMember = "Text"
  End Sub

  Private Sub LoopSubItems(ByVal parent As Bookmark)
    For Each f In parent.Children
      If f.Type = Bookmark.BookmarkType.Folder Then
        cboFolders.Items.Add(f)
        LoopSubItems(f)
      End If
    Next
  End Sub

  Private Sub rbQuery_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbQuery.CheckedChanged
    ' A query favorite's name never gets a timestamp, so the box is greyed out while that option
    ' is chosen.
    chkTS.Enabled = Not rbQuery.Checked
  End Sub
End Class
