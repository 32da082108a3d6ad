' 012's frmManageUploadedRecords, for the second generation's forms (AutoFormV2).
''' <summary>
''' The records uploaded for the account's pre-filled validation forms:
''' how many each form holds and how many are validated, and the removal of a form's
''' uploaded records or of those not validated for some days.
''' </summary>
Public Class frmManageUploadedRecords
    Inherits System.Windows.Forms.Form

    Friend WithEvents lvw As New ListView With {.Name = "lvw", .Location = New Point(12, 12), .Size = New Size(460, 180), .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
    Friend WithEvents udDays As New NumericUpDown With {.Name = "udDays", .Location = New Point(200, 202), .Size = New Size(60, 20), .Maximum = 3650, .Value = 30}
    Friend WithEvents btnDeleteForm As New Button With {.Name = "btnDeleteForm", .Text = "Delete the form's records", .Location = New Point(12, 232), .Size = New Size(170, 25)}
    Friend WithEvents btnDeleteOld As New Button With {.Name = "btnDeleteOld", .Text = "Delete those not validated", .Location = New Point(188, 232), .Size = New Size(170, 25)}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .Location = New Point(372, 232), .Size = New Size(100, 25), .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' LoadCounts pairs these forms with the returned counts by list position, so their order
    ''' decides which counts each row shows.
    ''' </summary>
    Private ReadOnly _forms As List(Of AutoForms.AutoFormV2)

    Public Sub New(ByVal forms As List(Of AutoForms.AutoFormV2), ByVal selected As Object)
        ' A Nothing list becomes empty, so LoadCounts and btnDeleteOld_Click need no null checks.
        _forms = If(forms, New List(Of AutoForms.AutoFormV2))
        Text = "Uploaded Records"
        Controls.Add(New Label With {.Text = "Not validated for more than (days):", .Location = New Point(12, 205), .AutoSize = True})
        Controls.AddRange({lvw, udDays, btnDeleteForm, btnDeleteOld, btnClose})
        lvw.Columns.Add("Form", 200) : lvw.Columns.Add("Uploaded", 80) : lvw.Columns.Add("Validated", 80) : lvw.Columns.Add("Not validated, older", 100)
        CancelButton = btnClose
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(484, 268)
        LoadCounts()
        For Each item As ListViewItem In lvw.Items
            ' The Tag is compared by reference, so a row is preselected only when selected is the
            ' very instance held in forms.
            If item.Tag Is selected Then item.Selected = True
        Next
    End Sub

    Private Sub LoadCounts()
        lvw.Items.Clear()
        Dim counts As List(Of AutoForms.FormUploadCountV2) = Nothing
        Try
            ' The days value only feeds the not-validated-and-older column. If the call throws,
            ' counts stays Nothing and the list is left empty.
            counts = Plugin.ServiceClient.GetListFormUploadCountV2(_forms, CInt(udDays.Value))
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
        End Try
        If counts Is Nothing Then Exit Sub
        ' Rows pair forms and counts by index up to the shorter list. Example: 3 forms and 2
        ' counts show 2 rows.
        For i = 0 To Math.Min(_forms.Count, counts.Count) - 1
            lvw.Items.Add(New ListViewItem({_forms(i).Name, counts(i).AllCount.ToString, counts(i).ValidatedCount.ToString, counts(i).NotValidatedAndOlderThanDaysCount.ToString}) With {.Tag = _forms(i)})
        Next
    End Sub

    Private Sub udDays_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles udDays.ValueChanged
        ' Each change of the days value queries the server again, and the reload clears any row
        ' selection.
        LoadCounts()
    End Sub

    Private Sub btnDeleteForm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteForm.Click
        If lvw.SelectedItems.Count = 0 Then Exit Sub
        ' The Tag holds the AutoFormV2 that LoadCounts stored for the row.
        Dim form = CType(lvw.SelectedItems(0).Tag, AutoForms.AutoFormV2)
        If MessageBox.Show(String.Format("Delete the records uploaded for the form '{0}'?", form.Name), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        Try
            ' The record IDs are fetched before the delete, in the same Try, so a failed fetch
            ' skips the delete.
            Plugin.ServiceClient.DeleteFormUploadedRecordsV2(form, Plugin.ServiceClient.GetFormUploadedRecordIDsV2(form), Plugin.CustomerUser.APIKey)
            ' AllFormsUploadCount is set to -1 only when the delete returns without throwing.
            Plugin.AllFormsUploadCount = -1
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
        End Try
        ' The counts are reloaded even after a failure, so the rows show what the server now
        ' reports.
        LoadCounts()
    End Sub

    Private Sub btnDeleteOld_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteOld.Click
        If MessageBox.Show(String.Format("Delete the uploaded records not validated for more than {0} days?", udDays.Value), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        Try
            ' The delete covers these four record types across every form in the list, limited by
            ' the days value.
            Dim types As New List(Of AutoForms.RecordType) From {AutoForms.RecordType.Contact, AutoForms.RecordType.Company, AutoForms.RecordType.Group, AutoForms.RecordType.Opportunity}
            Plugin.ServiceClient.DeleteUploadedRecords(Plugin.ServiceClient.GetUploadedRecordIDsV2(_forms, CInt(udDays.Value), types), Plugin.CustomerUser.APIKey)
            Plugin.AllFormsUploadCount = -1
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
        End Try
        LoadCounts()
    End Sub
End Class
