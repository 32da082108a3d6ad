''' <summary>
''' Lets the user pick one of the account's Evernote notebooks whose names are "Activities "
''' followed by a three-part numeric date, and hands it to frmPBImportActivities for the import.
''' LoadNotebooks builds the list through the NoteStore and AuthToken held on Plugin. It runs once
''' on load and again whenever the past-only checkbox changes. btnImport_Click shows the import
''' dialog modally and reads its counters and alreadyClearedList before disposing it. It then
''' reports the outcome, can delete the already-cleared notes, and closes this form with OK.
''' </summary>
Public Class frmImportActivities

    Private Sub frmImportActivities_Load(sender As System.Object, _
                                         e As System.EventArgs) _
                                         Handles MyBase.Load
        ' The first load always uses the past-only filter, whatever chkOnlyPast shows; the stored
        ' delete setting then pre-fills the checkbox that is passed on to the import dialog.
        LoadNotebooks(True)
        chkDeleteEvernoteNote.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DELETE_ACTIVITY_NOTES)
    End Sub

    Private Sub LoadNotebooks(ByVal pastOnly As Boolean)
        ' Clearing first means each call rebuilds the whole list, so toggling the filter never
        ' leaves stale entries.
        lstNotebooks.Items.Clear()
        ' Keyed by MilitaryDate, so the list is ordered by that string rather than by the order
        ' the NoteStore returns notebooks.
        Dim activityNotebooks As New SortedDictionary(Of String, ActivityNotebook)
        For Each notebk In Plugin.NoteStore.listNotebooks(Plugin.AuthToken)
            If notebk.Name.StartsWith("Activities ") Then
                ' Replace removes every occurrence of "Activities ", not just the prefix, before
                ' the remainder is trimmed and split on hyphens.
                Dim nbDateParts() As String = _
                    notebk.Name.Replace("Activities ", "").Trim.Split("-"c)
                ' An upper bound of 2 means exactly three parts; names with more or fewer
                ' hyphen-separated pieces are skipped.
                If nbDateParts.GetUpperBound(0) = 2 Then
                    If IsNumeric(nbDateParts(0)) _
                    AndAlso IsNumeric(nbDateParts(1)) _
                    AndAlso IsNumeric(nbDateParts(2)) Then
                        ' nbDate keeps its default of year 1 if DateSerial throws, so the Year > 1
                        ' test below is what filters out failed conversions.
                        Dim nbDate As Date
                        Try
                            ' The parts are read as year, month and day. DateSerial rolls
                            ' out-of-range values forward instead of failing, so month 13 becomes
                            ' the first month of the following year.
                            nbDate = DateSerial(nbDateParts(0), _
                                                nbDateParts(1), _
                                                nbDateParts(2))
                        Catch ex As Exception
                        End Try
                        If nbDate.Year > 1 Then

                            If pastOnly Then
                                ' Comparing only the date parts keeps today's notebook in the
                                ' past-only list.
                                If nbDate.Date <= Now.Date Then
                                    Dim actNbk As New ActivityNotebook(notebk, _
                                                                        nbDate)
                                    ' Notebooks with no notes are left out in both branches.
                                    If actNbk.NoteCount > 0 Then
                                        Try
                                            ' A second notebook with the same MilitaryDate makes
                                            ' Add throw; the exception is swallowed, so the first
                                            ' notebook found for that key is the one listed.
                                            activityNotebooks.Add(actNbk.MilitaryDate, _
                                                                  actNbk)
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                            Else
                                Dim actNbk As New ActivityNotebook(notebk, _
                                                                    nbDate)
                                If actNbk.NoteCount > 0 Then
                                    Try
                                        activityNotebooks.Add(actNbk.MilitaryDate, _
                                                              actNbk)
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' SortedDictionary enumerates in ascending key order, which becomes the list order.
        For Each kvp As KeyValuePair(Of String, ActivityNotebook) In activityNotebooks
            lstNotebooks.Items.Add(kvp.Value)
        Next
        ' The ActivityNotebook objects themselves are stored, and the ListBox shows their
        ' DisplayName property.
        lstNotebooks.DisplayMember = "DisplayName"
        If lstNotebooks.Items.Count > 0 Then
            ' Preselecting the first entry lets Import or a double-click work without the user
            ' clicking an item.
            lstNotebooks.SelectedIndex = 0
            lstNotebooks.Focus()
        End If
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnImport.Click
        If lstNotebooks.SelectedItem Is Nothing Then
            MessageBox.Show("You need to select a notebook!", _
                            Plugin.ThisAddon.Name, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Stop)
        Else
            Dim actNbk As ActivityNotebook = CType(lstNotebooks.SelectedItem, ActivityNotebook)
            ' The wait cursor covers the whole modal import and is reset once the counters have
            ' been read.
            Me.Cursor = Cursors.WaitCursor
            Dim frm As New frmPBImportActivities(actNbk, _
                                                 chkDeleteEvernoteNote.Checked)
            frm.ShowDialog()
            ' The counters are copied out here. frm is also read below, so Dispose must stay after
            ' the last use of frm.
            Dim failedCount As Integer = frm.failedCount
            Dim successCount As Integer = frm.successCount
            Dim notClearedCount As Integer = frm.notClearedCount
            Dim notebookDeleteFailed As Integer = frm.notebookDeleteFailed
            Me.Cursor = Cursors.Default
            ' Only one summary is shown, in priority order: failures, then notes that were not
            ' cleared, then full success, else nothing imported.
            If failedCount > 0 Then
                ' A failedCount of 1 gives "1 activity note could not…", and 3 gives "3 activity
                ' notes could not…".
                MessageBox.Show(String.Format("{0} activity note{1} could not be imported. Please see the log file for more details.", _
                                              failedCount, _
                                              IIf(failedCount > 1, "s", "")), _
                                Plugin.ThisAddon.Name, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Try
                    ' This opens the log file with its associated program; any failure to launch
                    ' it is ignored.
                    Process.Start(Plugin.Log.FileName)
                Catch ex As Exception
                End Try
            ElseIf notClearedCount > 0 Then
                If successCount > 0 Then
                    ' With successCount 2 and notClearedCount 1 this reads "2 activity notes were
                    ' imported successfully. 1 activity note was skipped because it was not
                    ' cleared in Evernote."
                    MessageBox.Show(String.Format("{0} activity note{1} imported successfully. {2} activity note{3} skipped because {4} not cleared in Evernote.", _
                                                  successCount, _
                                                  IIf(successCount > 1, _
                                                      "s were", _
                                                      " was"), _
                                                  notClearedCount, _
                                                  IIf(notClearedCount > 1, _
                                                      "s were", _
                                                      " was"), _
                                                  IIf(notClearedCount > 1, _
                                                      "they were", _
                                                      "it was")),
                                    Plugin.ThisAddon.Name, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Stop)
                Else
                    ' Reached when some notes were not cleared and none succeeded.
                    MessageBox.Show("None of the activity notes of this notebook have been cleared in Evernote. Make sure you check one of the checkboxes if you want to import them into Act!", _
                                    Plugin.ThisAddon.Name, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Stop)
                End If
            ElseIf frm.successCount > 0 Then
                MessageBox.Show("All activity notes were imported successfully.", _
                                Plugin.ThisAddon.Name, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
            Else
                ' No failures, no uncleared notes and no successes, so nothing happened at all.
                MessageBox.Show("No activity notes were imported. The selected notebook might contain activity notes for a different database. See the log file for more details.", _
                                Plugin.ThisAddon.Name, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Try
                    Process.Start(Plugin.Log.FileName)
                Catch ex As Exception
                End Try
            End If
            ' This is checked after any of the summaries, so the delete offer appears whichever
            ' branch ran.
            If frm.alreadyClearedList.Count > 0 Then
                ' Button2 makes No the default answer. A count of 1 fills th{2} as "this note",
                ' and more fills it as "these notes".
                If MessageBox.Show(String.Format("{0} activity note{1} skipped because the corresponding activity is already cleared. Do you want to delete th{2} in Evernote?", _
                                                    frm.alreadyClearedList.Count, _
                                                    IIf(frm.alreadyClearedList.Count > 1, _
                                                        "s were", _
                                                        " was"),
                                                    IIf(frm.alreadyClearedList.Count > 1, _
                                                        "ese notes", _
                                                        "is note")), _
                                        Plugin.ThisAddon.Name, _
                                        MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Question, _
                                        MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    For Each noteGuid As String In frm.alreadyClearedList
                        Try
                            ' Each GUID is deleted on its own; a failure is logged and the loop
                            ' moves on to the next note.
                            Plugin.NoteStore.deleteNote(Plugin.AuthToken, noteGuid)
                        Catch ex As Exception
                            Plugin.Log.Write("Unable to delete note: " & ex.Message)
                        End Try
                    Next
                End If
            End If
            frm.Dispose()
            ' Uses the value copied before Dispose, so this report is shown after the dialog is
            ' gone.
            If notebookDeleteFailed > 0 Then
                MessageBox.Show(String.Format("Unable to delete {0} empty notebook{1}. See the log file for more details.", _
                                              notebookDeleteFailed, _
                                              If(notebookDeleteFailed > 1, "s", "")), _
                                Plugin.ThisAddon.Name, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
            End If
            ' Setting DialogResult closes this form when it is shown modally, so the caller gets
            ' OK after any import attempt.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub chkOnlyPast_CheckedChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) _
                                           Handles chkOnlyPast.CheckedChanged
        ' Rebuilds the list, showing only past and today's notebooks when checked and future ones
        ' as well when unchecked.
        LoadNotebooks(chkOnlyPast.Checked)
    End Sub

    Private Sub lstNotebooks_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstNotebooks.MouseDoubleClick
        ' Reuses the Import handler, which ignores its arguments. A double-click anywhere in the
        ' list imports the current selection.
        btnImport_Click(Nothing, Nothing)
    End Sub
End Class
