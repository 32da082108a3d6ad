''' <summary>
''' A dialog that lists form results in a checkable list view, showing at most the first three
''' fields of each result, and gathers the checked ones into lstResultsToBeImportedAgain when OK is
''' pressed. The constructor stores the results and the form. Load builds the column headers and
''' rows from them. The OK handler turns each checked row's Tag back into its FormResult.
''' </summary>
Public Class frmImportedRecords
    Private _lstResults As List(Of AutoForms.FormResult)
    Private _curForm As AutoForms.AutoForm
    Friend lstResultsToBeImportedAgain As New List(Of AutoForms.FormResult)
    Public Sub New(ByVal lstResults As List(Of AutoForms.FormResult), ByVal curForm As AutoForms.AutoForm)
        InitializeComponent()
        _curForm = curForm
        _lstResults = lstResults
    End Sub
    Private Sub frmImportedRecords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Int32
        ' x is the last column index shown: 2 (three columns) by default, or Count - 1 when the
        ' form has fewer fields; for example, two fields give x = 1.
        Dim x As Int32 = 2
        If _curForm.FieldDetailsAndSchemas.Count < 3 Then
            x = _curForm.FieldDetailsAndSchemas.Count - 1
        End If
        For i = 0 To x
            lvw.Columns(i).Text = _curForm.FieldDetailsAndSchemas(i).DisplayName
        Next
        For Each result As AutoForms.FormResult In _lstResults
            Dim lvwi As ListViewItem = New ListViewItem(Display.FormatValueForDisplay2(result.Data(0).Value, _curForm.FieldDetailsAndSchemas(0).FieldType))
            ' The Tag keeps the result object, so btnOK_Click can get it back from a checked row.
            lvwi.Tag = result
            For i = 1 To x
                lvwi.SubItems.Add(Display.FormatValueForDisplay2(result.Data(i).Value, _curForm.FieldDetailsAndSchemas(i).FieldType))
            Next
            lvw.Items.Add(lvwi)
        Next

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' When nothing is checked, DialogResult is left unset, so the dialog stays open.
        If lvw.CheckedItems.Count = 0 Then
            MessageBox.Show("You need to select at least one Form Result!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            For Each lvwitem As ListViewItem In Me.lvw.CheckedItems
                lstResultsToBeImportedAgain.Add(CType(lvwitem.Tag, AutoForms.FormResult))
            Next
            ' Setting DialogResult closes a modal dialog, and the caller then reads
            ' lstResultsToBeImportedAgain.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub mnuCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckAll.Click
        For Each lvwitem As ListViewItem In Me.lvw.Items
            lvwitem.Checked = True
        Next
    End Sub

    Private Sub mnuUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUncheckAll.Click
        For Each lvwitem As ListViewItem In Me.lvw.Items
            lvwitem.Checked = False
        Next
    End Sub
End Class
