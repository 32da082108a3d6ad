''' <summary>
''' A dialog that lists form results in a checkable list view and hands back the ones the user
''' checks. The constructor stores the results and their form, and Load builds one row per result
''' from its leading fields, keeping the result itself on the row. OK copies the checked rows'
''' results into lstResultsToBeImportedAgain and closes with DialogResult.OK, while Cancel closes
''' without adding any. The context menu checks or unchecks every row at once.
''' </summary>
Public Class frmImportedRecords
    Private _lstResults As List(Of AutoForms.FormResult)
    Private _curForm As AutoForms.AutoFormV2
    Friend lstResultsToBeImportedAgain As New List(Of AutoForms.FormResult)

    Public Sub New(ByVal lstResults As List(Of AutoForms.FormResult), ByVal curForm As AutoForms.AutoFormV2)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _curForm = curForm
        _lstResults = lstResults

    End Sub

    Private Sub frmImportedRecords_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' maxColumns is the last column index, not a count: three or more fields give 2, and two
        ' fields give 1.
        Dim maxColumns As Integer = 2
        If _curForm.FieldDetailsAndSchemas.Count < 3 Then maxColumns = _curForm.FieldDetailsAndSchemas.Count - 1
        For i As Integer = 0 To maxColumns
            ' This relabels columns already on lvw, so it needs at least maxColumns + 1 of them.
            Me.lvw.Columns.Item(i).Text = _curForm.FieldDetailsAndSchemas.Item(i).DisplayName
        Next

        For Each fr As AutoForms.FormResult In _lstResults
            Dim item As New ListViewItem( _
                       Display.FormatValueForDisplay2(fr.Data.Item(0).Value, _
                                      _curForm.FieldDetailsAndSchemas.Item(0).FieldType))
            ' The tag keeps the original result, so OK can return it without rebuilding it from
            ' the displayed text.
            item.Tag = fr
            For i As Integer = 1 To maxColumns
                item.SubItems.Add( _
                       Display.FormatValueForDisplay2(fr.Data.Item(i).Value, _
                                      _curForm.FieldDetailsAndSchemas.Item(i).FieldType))
            Next

            Me.lvw.Items.Add(item)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' With nothing checked, the dialog stays open and its result stays unset.
        If Me.lvw.CheckedItems.Count = 0 Then
            MessageBox.Show("You need to select at least one Form Result!", _
                            Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        For Each it As ListViewItem In Me.lvw.CheckedItems
            lstResultsToBeImportedAgain.Add(CType(it.Tag, AutoForms.FormResult))
        Next

        ' Setting DialogResult closes a modal dialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub mnuCheckAll_Click(ByVal sender As Object, ByVal e As EventArgs) _
                                                                Handles mnuCheckAll.Click
        For Each it As ListViewItem In Me.lvw.Items
            it.Checked = True
        Next
    End Sub

    Private Sub mnuUncheckAll_Click(ByVal sender As Object, ByVal e As EventArgs) _
                                                                Handles mnuUncheckAll.Click
        For Each it As ListViewItem In Me.lvw.Items
            it.Checked = False
        Next
    End Sub
End Class
