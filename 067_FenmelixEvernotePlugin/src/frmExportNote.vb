' Takes a title and body text, lets the user pick a target notebook and tags, and saves the text
' as a note through Plugin.NoteStore. The constructor fills the text boxes, and the Load handler
' resolves the notebook, first from the guid passed in and then from
' Plugin.DefaultExportNoteNotebook. The chosen Notebook and tag list live in the Tag properties of
' txtNotebookName and txtTags. btnOK_Click reads them to validate, offer to overwrite a note with
' the same title, build the content, create any new tags, and then update or create the note.
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type

Public Class frmExportNote
    Inherits System.Windows.Forms.Form

    Private _includeDefaultSummary As Boolean
    Private _defaultNotebookGuid As String

    Public Sub New(ByVal title As String, ByVal content As String, ByVal defaultNotebookGuid As String, ByVal includeDefaultSummary As Boolean)
        MyBase.New()

        Me.InitializeComponent()

        Me.txtTitle.Text = title
        Me._includeDefaultSummary = includeDefaultSummary
        Me._defaultNotebookGuid = defaultNotebookGuid
        Try
            ' The trailing CRLF means text typed after the caret, which Load places at the end,
            ' starts on a new line.
            Me.txtContent.Text = content & vbCrLf
        Catch ex As Exception

        End Try

    End Sub


    Private Sub frmExportNotes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set focus on the notebook
        If Me._defaultNotebookGuid <> String.Empty Then
            ' Try to see if we have this notebook

            Dim foundNotebook As Notebook = Nothing
            ' Any exception here, such as an unknown guid, is swallowed and leaves foundNotebook
            ' as Nothing, so the default notebook below is used instead.
            Try
                foundNotebook = Plugin.NoteStore.getNotebook(Plugin.AuthToken, Me._defaultNotebookGuid)
            Catch ex As Exception

            End Try
            If Not foundNotebook Is Nothing Then
                Me.txtNotebookName.Text = foundNotebook.Name
                ' The Tag holds the Notebook object itself, which btnOK_Click and
                ' SelectNotebookAndTags read back; the Text is only for display.
                Me.txtNotebookName.Tag = foundNotebook
            End If
        End If

        ' Check if we have found one 

        If Me.txtNotebookName.Tag Is Nothing AndAlso Not Plugin.DefaultExportNoteNotebook Is Nothing Then
            Me.txtNotebookName.Text = Plugin.DefaultExportNoteNotebook.Name
            Me.txtNotebookName.Tag = Plugin.DefaultExportNoteNotebook
        End If


        Me.txtContent.SelectionStart = Me.txtContent.Text.Length

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click


        ' Check we have a title
        If Me.txtTitle.Text = String.Empty Then
            MessageBox.Show("You need to enter a title for the note!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtTitle.Focus()
            Return
        End If

        ' Check we have a content
        If Me.txtContent.Text = String.Empty Then
            MessageBox.Show("You need to enter a content for the note!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtContent.Focus()
            Return
        End If

        ' Check we have a notebook
        If Me.txtNotebookName.Tag Is Nothing OrElse Not TypeOf Me.txtNotebookName.Tag Is Notebook Then
            MessageBox.Show("You need to select a notebook for the note!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.btnSelectNotebook.Focus()
            Return
        End If

        ' Create the note
        Dim isDuplicate As Boolean

        ' Append the return markers
        Dim noteText As String = Me.txtContent.Text & String.Format("{2}{2}{0}{2}{2}{2}{1}", "[BeginReturnNote]", "[EndReturnNote]", vbLf)

        ' noteText now ends with two line feeds, [BeginReturnNote], three line feeds and
        ' [EndReturnNote], because slot {2} is vbLf; for example "Hi" becomes "Hi", LF, LF,
        ' "[BeginReturnNote]", LF, LF, LF, "[EndReturnNote]".
        Dim newNote As New Note

        newNote.Title = Me.txtTitle.Text
        newNote.NotebookGuid = CType(Me.txtNotebookName.Tag, Notebook).Guid

        ' Test for duplicate note
        Dim foundNote As Note = Nothing
        ' The No button is the default. Only a Yes swaps in the existing note for editing, so that
        ' note's own title and notebook are kept. A No leaves isDuplicate False, so a second note
        ' with the same title is created.
        If Export.ExistsDuplicateNote(Me.txtTitle.Text, DirectCast(Me.txtNotebookName.Tag, Notebook), foundNote) Then
            If MessageBox.Show("A note with the same title has been found. Do you want to overwrite it?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                ' Update
                isDuplicate = True
                newNote = foundNote
            End If
        End If

        ' Create note content
        Export.CreateNoteContent(newNote, noteText)

        ' Add reference to the file path
        Export.AddRecordFile(newNote, ACTExpo.ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL))

        ' Process tags if there's any
        If Not Me.txtTags.Tag Is Nothing Then
            ' TryCast gives Nothing, and tags are skipped, if the Tag holds anything other than a
            ' List(Of Tag).
            Dim tags As List(Of Tag) = TryCast(Me.txtTags.Tag, List(Of Tag))
            If Not tags Is Nothing Then
                ' This replaces the note's whole tag list, so an overwritten note loses its
                ' earlier tags only when tags were chosen here.
                newNote.TagGuids = New List(Of String)
                For Each t As Tag In tags
                    ' An empty Guid marks a tag chosen in the properties dialog that is not yet on
                    ' the server; if SaveNewTag returns Nothing, that tag is left out.
                    If t.Guid = String.Empty Then
                        ' Its new tag, we need to create it
                        t = Plugin.SaveNewTag(t)
                    End If
                    If Not t Is Nothing Then
                        newNote.TagGuids.Add(t.Guid)
                    End If
                Next
            End If
        End If

        ' On failure only the exception message is shown and DialogResult stays unset, so the
        ' dialog stays open and OK can be pressed again.
        If isDuplicate Then
            ' Update note
            Try
                Plugin.NoteStore.updateNote(Plugin.AuthToken, newNote)
                MessageBox.Show("The note was updated successfully in Evernote.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            Try
                Plugin.NoteStore.createNote(Plugin.AuthToken, newNote)
                MessageBox.Show("The note was created successfully in Evernote.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnSelectNotebook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectNotebook.Click
        SelectNotebookAndTags()
    End Sub

    Private Sub btnSelectTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SelectNotebookAndTags()
    End Sub

    Private Sub SelectNotebookAndTags()
        ' The current notebook, possibly Nothing, is passed in to be preselected.
        Dim tagForm As New frmNoteProperties(DirectCast(Me.txtNotebookName.Tag, Notebook), String.Empty, String.Empty)
        If tagForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtNotebookName.Text = tagForm.returnedNotebook.Name
            Me.txtNotebookName.Tag = tagForm.returnedNotebook
            Me.txtTags.Tag = tagForm.returnedTags

            ' An empty selection resets the Tag to Nothing so btnOK_Click skips tag handling.
            If tagForm.returnedTags.Count > 0 Then
                Dim s As New List(Of String)
                For Each t As Tag In tagForm.returnedTags
                    s.Add(t.Name)
                Next
                Me.txtTags.Text = Join(s.ToArray, ", ")
            Else
                Me.txtTags.Text = String.Empty
                Me.txtTags.Tag = Nothing
            End If
        End If
        ' Disposed only after its returned notebook and tags have been copied into this form.
        tagForm.Dispose()
    End Sub

End Class
