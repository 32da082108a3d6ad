' Provides a modal dialog where the user picks one Evernote note. The notebooks load into a combo
' box with an "All notebooks" entry at index 0. Notes for the selected notebook are listed in the
' list view, either in full or narrowed by a query built from the search text and the title, tag
' and content checkboxes. Every path that fills the list goes through DisplayNotes, which queries
' Plugin.NoteStore. When the dialog closes with OK, the chosen note's metadata is left in
' returnedNoteMetaData, and the window size and column widths persist as user settings.
Imports Fenmelix.EvernoteConnect
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.NoteStore

Public Class frmSelectANote

    ''' <summary>
    ''' Holds the notebooks fetched in Load; after that the combo box items are the working copy.
    ''' </summary>
    Private notebookList As List(Of Notebook)

    ''' <summary>
    ''' Set only by btnOK_Click from the selected item's Tag, so the caller should read it only
    ''' after an OK result.
    ''' </summary>
    Friend returnedNoteMetaData As NoteMetadata

    ''' <summary>
    ''' Read once when the form is constructed; it is both the maxNotes page size sent to
    ''' findNotesMetadata and the threshold for the "Displaying first" status text.
    ''' </summary>
    Private MAX_NOTES As Integer = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.MAX_NOTES)

    Private lvwColumnSorter As ListViewColumnSorter

    ''' <summary>
    ''' Restores the size and first two column widths from the same setting keys that FormClosing
    ''' writes back.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Size = New Size(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SELECTNOTETWINDOW_WIDTH), Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SELECTNOTEWINDOW_HEIGHT))

        Me.lvwNotes.Columns(0).Width = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SELECTNOTEWINDOW_COL1)
        Me.lvwNotes.Columns(1).Width = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SELECTNOTEWINDOW_COL2)
    End Sub

    ''' <summary>
    ''' Saving at the User location lets the next instance of the dialog open with the same
    ''' geometry.
    ''' </summary>
    Private Sub frmSelectANote_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SELECTNOTETWINDOW_WIDTH, Me.Width, Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SELECTNOTEWINDOW_HEIGHT, Me.Height, Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User)

        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SELECTNOTEWINDOW_COL1, Me.lvwNotes.Columns(0).Width, Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SELECTNOTEWINDOW_COL2, Me.lvwNotes.Columns(1).Width, Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub

    Private Sub frmSelectANote_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The sorter is attached before any notes are added, so items go in under its current
        ' column and order.
        lvwColumnSorter = New ListViewColumnSorter
        Me.lvwNotes.ListViewItemSorter = lvwColumnSorter

        If Plugin.isLogged Then
            notebookList = Plugin.GetNotebooks

            ' The string placeholder is added only when notebooks exist, so with none the combo
            ' stays empty and no notes are loaded.
            If notebookList.Count > 0 Then
                Me.cboNotebooks.Items.AddRange(notebookList.ToArray)

                Me.cboNotebooks.Items.Insert(0, "All notebooks")
            End If

            Me.cboNotebooks.DisplayMember = "Name"

            ' Changing the selection raises SelectedIndexChanged, which loads the notes. The loop
            ' starts at 1 to skip the placeholder. If the default notebook's Guid matches no item,
            ' nothing is selected and the list stays empty until the user picks one.
            If Me.cboNotebooks.Items.Count > 0 Then
                If Plugin.DefaultImportNoteNotebook IsNot Nothing Then
                    Dim x As Integer = 1
                    For x = 1 To Me.cboNotebooks.Items.Count - 1
                        Dim currentNotebook As Notebook = TryCast(Me.cboNotebooks.Items(x), Notebook)

                        If currentNotebook IsNot Nothing Then
                            If currentNotebook.Guid = Plugin.DefaultImportNoteNotebook.Guid Then
                                Me.cboNotebooks.SelectedItem = currentNotebook
                                Exit For
                            End If
                        End If
                    Next
                Else
                    Me.cboNotebooks.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    Private Sub cboNotebooks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNotebooks.SelectedIndexChanged
        ' With search text present, the current query is re-run against the newly chosen notebook;
        ' whitespace-only text reaches btnSearch_Click, which just clears the list.
        If Me.txtSearchNote.Text <> String.Empty Then
            btnSearch_Click(Nothing, Nothing)
        Else
            LoadNotesOfSelectedNotebook()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Me.lvwNotes.SelectedItems.Count = 0 Then
            MessageBox.Show("You need to select a note!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The Tag holds the NoteMetadata attached in DisplayNotes; setting DialogResult closes the
        ' modal dialog.
        returnedNoteMetaData = Me.lvwNotes.SelectedItems(0).Tag

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        'FILTER THE RESULTS
        If String.IsNullOrEmpty(Me.txtSearchNote.Text.Trim) Then
            lvwNotes.Items.Clear()
            Exit Sub
        End If

        If Me.cboNotebooks.SelectedItem Is Nothing Then
            Exit Sub
        End If

        Dim filter As New NoteFilter

        'USER SELECTED A PROPER NOTEBOOK
        If TypeOf Me.cboNotebooks.SelectedItem Is Notebook Then
            Dim notebook As Notebook = Me.cboNotebooks.SelectedItem
            filter.NotebookGuid = notebook.Guid
        End If

        filter.Ascending = True

        Dim searchWords As String

        ' For text "budget": content checked gives "budget", title with tags gives "any:
        ' intitle:budget tag:budget", and tags alone gives "tag:budget".
        If Me.chkContent.Checked Then
            'FIND ANY MATCH
            searchWords = "{0}"
        Else
            'FIND EXACT WORD IN TITLE OR EXACT WORD IN TAGS
            If Me.chkTitle.Checked Then
                'NOTE: BY DEFAULT if we only search by "intitle:", the user no longer sees notes with no title.
                searchWords = "any: intitle:{0}"

                If Me.chkTags.Checked Then
                    searchWords += " tag:{0}"
                End If
            Else
                'IF TITLE IS UNCHECKED THEN CHECK THE TAGS 
                If Me.chkTags.Checked Then
                    searchWords = "tag:{0}"
                Else
                    MessageBox.Show("You need to check at least one checkbox!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
        End If

        ' The text is substituted as typed into every {0} placeholder of the chosen pattern.
        filter.Words = String.Format(searchWords, Me.txtSearchNote.Text)

        DisplayNotes(filter)
    End Sub

    Private Sub txtSearchNote_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearchNote.KeyDown
        ' Suppressing the key stops Enter from reaching the text box after the search has run.
        If e.KeyCode = Keys.Enter Then
            Me.btnSearch_Click(Nothing, Nothing)

            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Space Then
            'AUTOSEARCH
            Me.btnSearch_Click(Nothing, Nothing)

            ' The search runs before the space is added. The space is then inserted by hand at
            ' the caret, replacing any selected text.
            e.SuppressKeyPress = True

            Me.txtSearchNote.SelectedText = " "
        ElseIf e.KeyCode = Keys.Back Then
            ' KeyDown fires before the character is removed, so a length of 1 means the box is
            ' about to become empty and the unfiltered notebook is reloaded.
            If Me.txtSearchNote.Text.Length = 1 Then
                'USER PRESSES BACKSPACE, AND THERE IS ONLY ONE LETTER LEFT
                lvwNotes.Items.Clear()
                LoadNotesOfSelectedNotebook()
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            ' When all the text is selected, Delete is about to empty the box, so the full
            ' notebook listing is restored.
            If Me.txtSearchNote.SelectionLength = Me.txtSearchNote.Text.Length Then
                lvwNotes.Items.Clear()
                LoadNotesOfSelectedNotebook()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A filter with no Words lists every note. When nothing is selected, neither branch runs and
    ''' the current list is left as it is.
    ''' </summary>
    Private Sub LoadNotesOfSelectedNotebook()

        Dim filter As New NoteFilter

        'USER SELECTED A PROPER NOTEBOOK
        If TypeOf Me.cboNotebooks.SelectedItem Is Notebook Then
            Dim notebook As Notebook = Me.cboNotebooks.SelectedItem
            filter.NotebookGuid = notebook.Guid

            DisplayNotes(filter)
        ElseIf Me.cboNotebooks.SelectedItem IsNot Nothing Then
            DisplayNotes(filter)
        End If
    End Sub

    Private Sub DisplayNotes(ByVal filter As NoteFilter)
        ' A Nothing guid, as for the "All notebooks" entry, searches across all notebooks.
        If TypeOf Me.cboNotebooks.SelectedItem Is Notebook Then
            Dim notebook As Notebook = Me.cboNotebooks.SelectedItem
            filter.NotebookGuid = notebook.Guid
        Else
            filter.NotebookGuid = Nothing
        End If

        ' Newest first, so the MAX_NOTES cap keeps the most recently updated notes.
        filter.Order = NoteSortOrder.UPDATED
        filter.Ascending = False

        ' Only title and update time are requested, which is all the two columns show.
        Dim prefs As New NotesMetadataResultSpec
        prefs.IncludeTitle = True
        prefs.IncludeUpdated = True

        Dim noteList As NotesMetadataList = Plugin.NoteStore.findNotesMetadata(Plugin.AuthToken, filter, 0, MAX_NOTES, prefs)

        Me.lvwNotes.Items.Clear()

        ' With TotalNotes 250 and MAX_NOTES 100 this reads "250 notes found. Displaying first 100
        ' notes retrieved."; with 1 note it reads "1 note found.".
        If noteList.TotalNotes > MAX_NOTES Then
            Me.lbStatus.Text = String.Format("{0} note{1} found. Displaying first {2} notes retrieved.", noteList.TotalNotes, IIf(noteList.TotalNotes > 1, "s", ""), MAX_NOTES)
        Else
            Me.lbStatus.Text = String.Format("{0} note{1} found.", noteList.TotalNotes, IIf(noteList.TotalNotes > 1, "s", ""))
        End If

        For Each note As NoteMetadata In noteList.Notes
            Dim item As New ListViewItem(note.Title)
            ' Updated comes back as a long and is converted by Plugin.LongToDate before formatting
            ' into the second column.
            item.SubItems.Add(Format(Plugin.LongToDate(note.Updated), "yyyy-MM-dd"))
            item.Tag = note

            Me.lvwNotes.Items.Add(item)
        Next
    End Sub

    Private Sub chkSearch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTitle.CheckedChanged, chkContent.CheckedChanged, chkTags.CheckedChanged
        ' Content search matches anywhere, so title and tags are forced on. Those assignments
        ' raise this handler again, so the search may run more than once for one click.
        If Me.chkContent.Checked Then
            Me.chkTags.Checked = True
            Me.chkTitle.Checked = True
        End If

        If Me.txtSearchNote.Text <> String.Empty Then
            btnSearch_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub lvwNotes_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwNotes.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending Then
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.lvwNotes.Sort()
    End Sub

    Private Sub lvwNotes_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwNotes.MouseDoubleClick
        ' Hit-testing ignores double clicks on empty space; a double click on an item has already
        ' selected it, so btnOK_Click finds a selection.
        Dim selectedItem As ListViewItem = Me.lvwNotes.GetItemAt(e.X, e.Y)

        If selectedItem IsNot Nothing Then
            Me.btnOK_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub lvwNotes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwNotes.SelectedIndexChanged
        ' Keeps OK disabled whenever no note is selected.
        Me.btnOK.Enabled = Me.lvwNotes.SelectedItems.Count > 0
    End Sub
End Class
