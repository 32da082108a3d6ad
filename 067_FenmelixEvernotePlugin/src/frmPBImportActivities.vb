' Loads each note in the activity notebook from Evernote and keeps the ones linked to an Act!
' activity in the current database. A background worker then turns each note with a checked box
' into a history on the activity's contacts, clears the activity, can delete the note and attaches
' the note's first file. The Friend counters hold the outcome and stay readable after the dialog
' closes. Load must fill lstImportedNotes before the worker starts. On completion, notebooks that
' now hold no notes are expunged.
Imports Act.Framework.Activities
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Histories
Imports Act.Framework.SupplementalFiles
Imports Act.Framework.Synchronization
Imports Act.Shared.Collections
Imports Fenmelix.ACTExpo
Imports Fenmelix.EvernoteConnect
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.NoteStore
Imports Windows = System.Windows

Public Class frmPBImportActivities
    Private _activityNotebook As ActivityNotebook
    Private _deleteAfterImport As Boolean
    Friend failedCount As Integer
    Friend successCount As Integer
    Friend notClearedCount As Integer
    Friend alreadyClearedList As New List(Of String)
    Friend notebookDeleteFailed As Integer
    ''' <summary>
    ''' Gets one entry per imported note, so a notebook guid repeats when several of its notes
    ''' succeed.
    ''' </summary>
    Private notebookGuids As New List(Of String)
    ''' <summary>
    ''' Set by the Cancel button and read by DoWork only after a note is fully handled, so the
    ''' current note always finishes first.
    ''' </summary>
    Private cancellationRequested As Boolean

#Region " Fields "

    Private lstImportedNotes As New List(Of ImportedNote)

#End Region

#Region " Methods "

    Public Sub New(ByVal activityNotebook As ActivityNotebook, ByVal deleteAfterImport As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _activityNotebook = activityNotebook
        _deleteAfterImport = deleteAfterImport
    End Sub
#End Region

#Region " Events "

    Private Sub frmPBImportActivities_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every note is fetched in full on the UI thread before any progress is shown, and an
        ' exception from getNote escapes Load.
        For Each noteMeta As NoteMetadata In _activityNotebook.NoteList.Notes
            Dim activityNote As Evernote.EDAM.Type.Note = Plugin.NoteStore.getNote(Plugin.AuthToken, noteMeta.Guid, True, True, True, True)
            Dim importedNote As New ImportedNote(activityNote)
            ' A note without a database name, or one for another database, is logged and left out
            ' of the import and out of every counter.
            If importedNote.DatabaseName <> String.Empty Then
                If importedNote.IsForCurrentDatabase Then
                    lstImportedNotes.Add(importedNote)
                Else
                    Plugin.Log.Write(String.Format("Note '{0}' is for database {1} not for {2}", importedNote.Title, importedNote.DatabaseName, ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL)))
                End If
            Else
                Plugin.Log.Write(String.Format("Note '{0}' is not linked to an Act! record. The ActLink.dat file that the plugin attaches to every Evernote note it creates might have been deleted or the note was created manually in Evernote.", importedNote.Title))
            End If
        Next
        ' With nothing to import the dialog closes at once and all counters stay zero.
        If Me.lstImportedNotes.Count = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            'Start processing
            Control.CheckForIllegalCrossThreadCalls = False
            BackgroundWorker1.WorkerReportsProgress = True
            BackgroundWorker1.WorkerSupportsCancellation = True
            ' Progress and cancellation must be enabled before this call, because ReportProgress
            ' throws when WorkerReportsProgress is False.
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Each note ends in one outcome: no Act! record or unknown history type adds to failedCount,
    ''' an already cleared activity goes to alreadyClearedList, no checked box adds to
    ''' notClearedCount, and otherwise successCount rises. An exception thrown here stops the loop
    ''' and reaches RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim i As Integer
        For Each note As ImportedNote In lstImportedNotes
            If note.ActRecord IsNot Nothing Then
                Dim activity As Activity = note.ActRecord
                If Not activity.IsCleared Then
                    Dim contactGuids As New List(Of Guid)
                    For Each actContact As ActivityContact In activity.ActivityContacts
                        contactGuids.Add(actContact.Key)
                    Next
                    ' The text of the checked box is used as the name of the history type to
                    ' create.
                    If note.CheckedCheckboxText <> String.Empty Then
                        Dim historyType As HistoryType = Nothing
                        Try
                            ' A failed lookup is swallowed and leaves historyType as Nothing,
                            ' which is then counted as a failure.
                            historyType = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryType(note.CheckedCheckboxText)
                        Catch ex As Exception
                        End Try
                        If historyType IsNot Nothing Then
                            Dim histContacts As ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, contactGuids.ToArray())
                            ' The history copies the activity's contacts, privacy, start and end
                            ' times and regarding, and uses the note's text as its details.
                            Dim history As History = Plugin.ACTAPPL.ActFramework.Histories.CreateHistory(histContacts, Nothing, activity.ActivityId, historyType, activity.IsPrivate, activity.StartTime, activity.EndTime, activity.Regarding, note.ReturnNote.ContentText)
                            history.Update()
                            ' The activity is cleared only after the history has been saved, so a
                            ' failure in CreateHistory or Update leaves it open.
                            activity.IsCleared = True
                            activity.Update()
                            ' Recorded before any delete, so completion can check whether this
                            ' notebook has become empty.
                            notebookGuids.Add(note.NotebookGuid)
                            If _deleteAfterImport Then
                                Try
                                    ' A failed delete leaves the note in Evernote and still counts
                                    ' as a success.
                                    Plugin.NoteStore.deleteNote(Plugin.AuthToken, note.Guid)
                                Catch ex As Exception
                                End Try
                            End If
                            ' A file with no attributes has no name to save it under, so it is left out.
                            If note.Files.Count > 0 AndAlso note.Files.Item(0).Resource.Attributes IsNot Nothing Then
                                'There should be just one file but just in case:
                                Dim importedFile As ImportedFile = note.Files.Item(0)
                                ' GetFileName drops any folder part of the stored name, and notes
                                ' with the same file name reuse one temp path, removed after each
                                ' use.
                                Dim tmpFilePath As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetFileName(importedFile.Resource.Attributes.FileName))
                                ' The attachment is created only if saving succeeds, and the temp
                                ' file is removed in either case.
                                If Plugin.SaveDownloadedFileToComputer(importedFile.GetContent, tmpFilePath) Then
                                    Dim attachment As Attachment = Plugin.ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(AttachmentMate.Histories, tmpFilePath, importedFile.Resource.Attributes.FileName, False)
                                    history.Attachment = attachment
                                    history.Update()
                                End If
                                Try
                                    If IO.File.Exists(tmpFilePath) Then IO.File.Delete(tmpFilePath)
                                Catch ex As Exception
                                End Try
                            End If
                            successCount += 1
                        Else
                            Plugin.Log.Write(String.Format("Unable to find history type corresponding to {0}.", note.CheckedCheckboxText))
                            failedCount += 1
                        End If
                    Else
                        Plugin.Log.Write(String.Format("Note titled '{0}' was not cleared in Evernote (no checkbox checked.)", note.Title))
                        notClearedCount += 1
                    End If
                Else
                    alreadyClearedList.Add(note.Guid)
                End If
            Else
                Plugin.Log.Write(String.Format("No ActRecord file found attached to note titled '{0}'", note.Title))
                failedCount += 1
            End If
            i += 1
            ' For example, i = 1 gives "1 activity treated out of 5" and i = 3 gives "3
            ' activities". The total counts every note in the notebook, including those skipped in
            ' Load.
            Dim progressText As String = String.Format("{0} activit{1} treated out of {2}", i, IIf(i > 1, "ies", "y"), _activityNotebook.NoteList.Notes.Count)
            ' Int truncates: 1 of 3 gives 33. With 5 notes and 3 imported, the bar stops at 60
            ' until completion sets it to 100.
            BackgroundWorker1.ReportProgress(CInt(Int((i / _activityNotebook.NoteList.Notes.Count) * 100)), progressText)

            If cancellationRequested Then
                ' CancelAsync only sets CancellationPending. Exit For is what stops the loop, and
                ' e.Cancel is never set.
                BackgroundWorker1.CancelAsync()

                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends normally, after a cancel or after an exception.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If notebookGuids.Count > 0 Then
            For Each notebookGuid As String In notebookGuids
                Dim notebook As Evernote.EDAM.Type.Notebook = Nothing
                Try
                    ' For a repeated guid whose notebook was already expunged, this fails silently
                    ' and the entry is skipped.
                    notebook = Plugin.NoteStore.getNotebook(Plugin.AuthToken, notebookGuid)
                Catch ex As Exception
                End Try
                If notebook IsNot Nothing Then
                    Dim nf As New Evernote.EDAM.NoteStore.NoteFilter()
                    nf.NotebookGuid = notebookGuid
                    ' Asks for at most one note just to read TotalNotes. Only a notebook with no
                    ' notes left is expunged.
                    Dim nl As Evernote.EDAM.NoteStore.NoteList = Plugin.NoteStore.findNotes(Plugin.AuthToken, nf, 0, 1)
                    If nl.TotalNotes = 0 Then
                        Try
                            'Beware: expungeNotebook() can take a long time to run (minutes) if executed for a notebook with a lot of notes in it.
                            Plugin.NoteStore.expungeNotebook(Plugin.AuthToken, notebookGuid)
                        Catch ex As Exception
                            notebookDeleteFailed += 1
                            Plugin.Log.Write(String.Format("Unable to delete the notebook named '{0}'. Cause: {1}", notebook.Name, ex.Message))
                        End Try
                    End If
                End If
            Next
        End If
        ' An exception out of DoWork adds one failure, however many notes were still unprocessed.
        If e.Error IsNot Nothing Then
            failedCount += 1
            Plugin.Log.Write(String.Format("Import stopped before all notes were processed. Cause: {0}", e.Error.Message))
        End If
        ProgressBar1.Value = 100
        btnCancel.Text = "Close"
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Label1.Text = CStr(e.UserState)
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' While the button reads "Cancel", a click only requests a stop. After completion it reads
        ' "Close" and closes the dialog.
        If btnCancel.Text = "Cancel" Then
            cancellationRequested = True
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

#End Region

End Class
