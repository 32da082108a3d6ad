' A dialog for choosing one notebook and a set of tags for a note. On load, if the plugin reports
' a login, it fills the notebook combo, preselects the default notebook and loads every tag into
' the source list of SelectComboSorted1. The filter box rebuilds that source list from tagList and
' leaves out tags that are already selected. The add box puts new Tag objects straight into the
' target. Both boxes show grey italic hint text, which the handlers check for so it is never taken
' as input, and OK copies the choices into returnedNotebook and returnedTags for the caller.
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type

Public Class frmNoteProperties
    Private notebookList As List(Of Notebook)
    Private tagList As List(Of Tag)
    Friend returnedNotebook As Notebook
    Friend returnedTags As New List(Of Tag)

    Private _textboxLabel As String
    Private _defaultNotebook As Notebook

    ''' <summary>
    ''' The handlers compare Text with these exact strings, so typing the hint text by hand counts
    ''' as no input.
    ''' </summary>
    Private filigraneAdd As String = "Type new tag..."
    Private filigraneFilter As String = "Filter tags..."

    Public Sub New(ByVal defaultNotebook As Notebook, Optional ByVal textboxLabel As String = "", Optional ByVal formTitle As String = "")
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez toutes les initialisations requises après l'appel InitializeComponent().
        Me._textboxLabel = textboxLabel
        Me._defaultNotebook = defaultNotebook
        ' An empty title keeps the caption set in the designer.
        If formTitle <> String.Empty Then Me.Text = formTitle
    End Sub

    Private Sub frmAddNote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' When not logged in, both lists stay empty and tagList stays Nothing, so the filter
        ' handler does nothing and OK can only show the error.
        If Plugin.IsLogged = True Then
            notebookList = Plugin.GetNotebooks()
            For Each nb As Notebook In notebookList
                cboNotebooks.Items.Add(nb)
            Next
            If Me._defaultNotebook IsNot Nothing Then
                For Each nb As Notebook In cboNotebooks.Items
                    ' Matching is by Guid rather than by object, so a default notebook held
                    ' elsewhere still finds its entry; with no match nothing is preselected and OK
                    ' makes the user pick one.
                    If nb.Guid = _defaultNotebook.Guid Then
                        cboNotebooks.SelectedItem = nb
                        Exit For
                    End If
                Next

            End If

            cboNotebooks.DisplayMember = "Name"

            tagList = Plugin.GetTags()
            For Each tag As Tag In tagList
                SelectComboSorted1.AddToSource(tag)
            Next

            SelectComboSorted1.DisplayMember = "Name"
            ToggleAddTextbox(True)
            ' Setting the hint text raises TextChanged, and with tagList already loaded the source
            ' list is rebuilt with every tag.
            ToggleFilterTextbox(True)

        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The caller needs a notebook, so the dialog stays open until one is chosen.
        If cboNotebooks.SelectedItem Is Nothing Then
            MessageBox.Show("You need to select a notebook!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        returnedNotebook = cboNotebooks.SelectedItem

        ' This includes tags typed in the add box, which carry only a Name.
        For Each tag As Tag In SelectComboSorted1.SelectedItems
            returnedTags.Add(tag)
        Next

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtSearchTag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilterTags.TextChanged
        ' When the box shows the hint, an empty search string is used so the hint text is never
        ' used as a search string. An empty text matches every tag and restores the full list.
        If tagList IsNot Nothing Then
            Dim searchString As String = txtFilterTags.Text.ToLower
            If txtFilterTags.Text = filigraneFilter Then searchString = ""
            SelectComboSorted1.ClearSourceList()
            For Each tag As Tag In tagList
                ' Matching is case-insensitive and by substring, e.g. filter "WOR" becomes "wor"
                ' and keeps both "Work" and "Homework".
                If tag.Name.ToLower.Contains(searchString) Then
                    ' Tags already in the target are skipped, so a tag never shows in both lists.
                    If SelectComboSorted1.SelectedItems.Contains(tag) = False Then
                        ''Ici, le target ne contient pas le tag
                        SelectComboSorted1.AddToSource(tag)
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub SelectComboSorted1_RemoveAllButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectComboSorted1.RemoveAllButton_Click
        ' After a removal the filter runs again, so removed tags come back to the source list only
        ' if they match the current filter; the handler ignores its arguments, so Nothing is
        ' passed.
        txtSearchTag_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub SelectComboSorted1_RemoveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectComboSorted1.RemoveButton_Click
        txtSearchTag_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub txtAddTag_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAddTag.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Stops the Enter keystroke from being processed further by the textbox.
            e.SuppressKeyPress = True
            ' Whitespace-only text and the hint are ignored.
            If txtAddTag.Text.Trim = "" OrElse txtAddTag.Text = filigraneAdd Then Exit Sub
            Dim newTag As New Tag
            ' The name keeps the text untrimmed, so " x " stays with its spaces.
            newTag.Name = txtAddTag.Text
            ' The new tag is never added to tagList, so filtering never lists it in the source
            ' list.
            SelectComboSorted1.AddToTarget(newTag)
            txtAddTag.Text = ""
        End If
    End Sub

    Private Sub txtAddTag_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAddTag.MouseDown
        ' Only a mouse click clears the hint; focusing the box with the keyboard leaves it in
        ' place.
        If txtAddTag.Text = filigraneAdd Then ToggleAddTextbox(False)
    End Sub

    Private Sub txtAddTag_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddTag.Validated
        If txtAddTag.Text.Trim = "" Then ToggleAddTextbox(True)
    End Sub

    Private Sub txtFilterTags_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFilterTags.MouseDown
        If txtFilterTags.Text = filigraneFilter Then ToggleFilterTextbox(False)
    End Sub

    Private Sub ToggleAddTextbox(ByVal showFiligrane As Boolean)
        If showFiligrane = True Then
            txtAddTag.Text = filigraneAdd
            ' The new font keeps the current family and size and changes only the style.
            txtAddTag.Font = New Drawing.Font(txtAddTag.Font, Drawing.FontStyle.Italic)
            txtAddTag.ForeColor = Drawing.Color.Gray
        Else
            txtAddTag.Text = ""
            txtAddTag.Font = New Drawing.Font(txtAddTag.Font, Drawing.FontStyle.Regular)
            txtAddTag.ForeColor = Drawing.Color.Black
        End If
    End Sub

    Private Sub ToggleFilterTextbox(ByVal showFiligrane As Boolean)
        If showFiligrane = True Then
            txtFilterTags.Text = filigraneFilter
            txtFilterTags.Font = New Drawing.Font(txtFilterTags.Font, Drawing.FontStyle.Italic)
            txtFilterTags.ForeColor = Drawing.Color.Gray
        Else
            txtFilterTags.Text = ""
            txtFilterTags.Font = New Drawing.Font(txtFilterTags.Font, Drawing.FontStyle.Regular)
            txtFilterTags.ForeColor = Drawing.Color.Black
        End If
    End Sub

    Private Sub txtSearchTag_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilterTags.Validated
        ' Putting the hint back raises TextChanged, which treats it as an empty filter and shows
        ' all unselected tags.
        If txtFilterTags.Text.Trim = String.Empty Then ToggleFilterTextbox(True)
    End Sub
End Class
