' Shows an imported note's text and its attached files in a dialog, where the user can edit the
' text, untick files and choose deletion. The caller reads the outcome from the Friend fields.
' Load fills the text box and the file checklist in step with returnedFiles, so list index i and
' returnedFiles(i) name the same file. OK then drops unticked files by that index and accepts only
' non-blank text. The window size is stored on close and restored on the next load.
Imports Fenmelix.EvernoteConnect

Public Class frmImportNoteContent

  Friend returnedContent As String
  Friend returnedFiles As List(Of ImportedFile)
  Friend returnedTargetedActRecord As Object
  Friend returnedDelete As Boolean
  Private _note As ImportedNote
  Private cColumnWithCombo As Integer = 1
  Private lvItem As ListViewItem
  Private colHeader As ColumnHeader
  Private _tt As ACTExpo.ACTFunctions.TableType
  Private Const ATTACH As String = "Attach to record"

  Public Sub New(ByVal note As ImportedNote, tt As ACTExpo.ACTFunctions.TableType)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    _note = note
    _tt = tt

  End Sub

  Private Sub frmNoteContent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' Size is written to the user location, while Load reads it back from all locations.
    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NOTECONTENTWINDOW_WIDTH, Me.Width, ACTExpo.ApplicationSettings.Location.User)
    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NOTECONTENTWINDOW_HEIGHT, Me.Height, ACTExpo.ApplicationSettings.Location.User)
  End Sub
  Private Sub frmNoteContent_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
    'initialise the size
    Me.Width = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.NOTECONTENTWINDOW_WIDTH)
    Me.Height = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.NOTECONTENTWINDOW_HEIGHT)
    'position the form
    Me.Top = Me.Top - (Me.Height - 300) / 2
    Me.Left = Me.Left - (Me.Width - 500) / 2
    If Not _note Is Nothing Then


      txtContent.Text = _note.ContentText
      returnedFiles = New List(Of ImportedFile)
      If _note.Files.Count > 0 Then
        For Each file As ImportedFile In _note.Files
          If Not file.Resource Is Nothing Then
            If Not file.Resource.Attributes Is Nothing Then
              If Not file.Resource.Attributes.FileName Is Nothing Then
                ' Each file is added ticked, and only files with a file name are listed or
                ' returned.
                lstFiles.Items.Add(file.Resource.Attributes.FileName, True)
                returnedFiles.Add(file)
              End If
            End If
          End If
        Next
      End If
      If Not _note.ActRecord Is Nothing Then
        ' If this changes the box's state, CheckedChanged fires and replaces the text just loaded
        ' with the return note's text.
        chkReturnNote.Checked = True
        returnedTargetedActRecord = _note.ActRecord
      End If
    End If

    ' Appends the file count to the tab caption, e.g. "(3)".
    tbFiles.Text += String.Format("({0})", lstFiles.Items.Count)

  End Sub

  Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
    Dim i As Integer
    ' Walks backwards so RemoveAt does not shift indexes not yet checked against the list.
    For i = returnedFiles.Count - 1 To 0 Step -1
      If Not lstFiles.GetItemChecked(i) Then returnedFiles.RemoveAt(i)
    Next
    txtContent.Text = txtContent.Text.Trim
    If txtContent.Text = String.Empty Then
      MessageBox.Show("You need to enter a text for your note!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' Leaving without setting DialogResult keeps the dialog open for correction.
      Exit Sub
    End If
    returnedContent = txtContent.Text
    If chkDelete.Checked Then returnedDelete = True
    Me.DialogResult = Windows.Forms.DialogResult.OK
  End Sub
  Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub
  Private Sub chkReturnNote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReturnNote.CheckedChanged
        ' Toggling overwrites the text box, so any edits made there are lost.
        If chkReturnNote.Checked Then
            If Not _note.ReturnNote Is Nothing Then
                txtContent.Text = _note.ReturnNote.ContentText
            Else
                txtContent.Text = "No return note found..."
            End If
        Else
            txtContent.Text = _note.ContentText
        End If
    End Sub
End Class
