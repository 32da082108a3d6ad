' Shows the fields of a PDF form with their types and mappings, lets the user edit one mapping at
' a time, and writes all mappings back into the wrapped ExpoPDF's settings on OK. Load fills a
' sorted dictionary of MergeField entries keyed by field name and reuses stored settings where a
' name matches. The list view is built from that dictionary, and each row's Tag holds its
' MergeField. Editing and saving both rebuild a MergeFieldList from the dictionary. A separate
' button saves a copy of the PDF with text fields showing their own names, then opens it.
Imports System.Windows.Forms

Public Class frmFieldMap
    ''' <summary>
    ''' These are the list view column indexes, in the order LoadListview adds the item text and its
    ''' two sub-items; MappedTo (2) is the column EditFieldSetting rewrites.
    ''' </summary>
    Public Enum Columns
        PDFFieldName = 0
        PDFFieldType
        MappedTo
    End Enum
    Private _currentExpoPDF As ExpoPDF
    ''' <summary>
    ''' Keys stay sorted by name. Add throws on a duplicate name, and that throw is swallowed during
    ''' Load, so only the first field with a given name is kept.
    ''' </summary>
    Private newFieldList As New SortedDictionary(Of String, MergeField)

    Sub New(ByVal expoPDF As ExpoPDF)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _currentExpoPDF = expoPDF
    End Sub

    Private Sub frmFieldMap_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' If the form was constructed with Nothing, it opens with no data loaded.
        If _currentExpoPDF Is Nothing Then Exit Sub
        Me.lbPDFName.Text = _currentExpoPDF.Name
        ' Add PDF File's field names
        If _currentExpoPDF.PdfLoadedDocument.Form Is Nothing Then
            ' A PDF with no form closes the dialog before any list is built.
            MessageBox.Show("This pdf file is not a form!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End If
        For Each fld As Syncfusion.Pdf.Parsing.PdfLoadedField In _currentExpoPDF.PdfLoadedDocument.Form.Fields
            If Not fld Is Nothing Then
                Try
                    Dim newField As New MergeField
                    ' A stored MergeField with the same name replaces the new one, so earlier
                    ' mapping choices survive.
                    If _currentExpoPDF.Settings.FieldDictionary.Count > 0 AndAlso _currentExpoPDF.Settings.FieldDictionary.ContainsKey(fld.Name) Then
                        'We have an existing setting
                        newField = _currentExpoPDF.Settings.FieldDictionary.Item(fld.Name)
                    End If
                    ' Name and PDF field data are refreshed in both cases, so a stored entry takes
                    ' on the current field's details.
                    newField.Name = fld.Name
                    'PDF field type
                    newField.SetPdfField(fld)

                    Try
                        Me.newFieldList.Add(fld.Name, newField)
                    Catch ex As Exception

                    End Try
                Catch ex As Exception

                End Try
            End If
        Next

        If Me.newFieldList.Count > 0 Then
            LoadListview()
        End If

    End Sub

    Private Sub LoadListview()
        Me.ListView1.Items.Clear()
        For Each kvp As KeyValuePair(Of String, MergeField) In Me.newFieldList
            Dim newItem As New ListViewItem(kvp.Key)
            ' The type column shows the FieldTypeEnum member name of the field's FieldType.
            newItem.SubItems.Add(System.Enum.GetName(GetType(MergeField.FieldTypeEnum), kvp.Value.FieldType))
            newItem.SubItems.Add(kvp.Value.DisplayName)
            newItem.Tag = kvp.Value
            Me.ListView1.Items.Add(newItem)
        Next
        ' Sort on Fieldname ascending
        Dim TextColumnSorter As New ListViewColumnSorter()
        ' Rows are sorted on column 0 (field name) in ascending order.
        Me.ListView1.ListViewItemSorter = TextColumnSorter
        TextColumnSorter.Order = SortOrder.Ascending
        TextColumnSorter.SortColumn = 0
        Me.ListView1.Sort()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The saved list is rebuilt from newFieldList, not from the row tags.
        _currentExpoPDF.Settings.SavedSettings.MergeFieldList = Me.GetUpdateMergeFieldList
        Me._currentExpoPDF.Settings.SaveToFile()

        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        Me.EditFieldSetting()
    End Sub

    Private Sub mnuEditFieldSetting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditFieldSetting.Click
        Me.EditFieldSetting()
    End Sub

    Private Sub EditFieldSetting()
        ' Get the selected item
        If Me.ListView1.SelectedItems.Count <> 1 Then Exit Sub

        Dim selectedItem As ListViewItem = Me.ListView1.SelectedItems.Item(0)

        ' The editor gets the row's MergeField plus a freshly built list of every collected field.
        Dim editForm As New frmEditFieldSettings(selectedItem.Tag, GetUpdateMergeFieldList)
        If editForm.ShowDialog = DialogResult.OK Then
            ' Only the row's Tag and its mapping text are updated here.
            selectedItem.Tag = editForm._currentField
            selectedItem.SubItems(Columns.MappedTo).Text = editForm._currentField.DisplayName
        End If

    End Sub

    Private Function GetUpdateMergeFieldList() As MergeFieldList
        GetUpdateMergeFieldList = New MergeFieldList
        For Each kvp As KeyValuePair(Of String, MergeField) In Me.newFieldList
            GetUpdateMergeFieldList.Add(kvp.Value)
        Next
    End Function

    Private Sub btnShowFieldNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowFieldNames.Click
        ' Choosing No stops before the PDF is opened.
        If MessageBox.Show("Please be aware that you will only see the field names of the text fields." & vbNewLine _
                           & "Also some text fields might be limited in length, therefore some field names might appear truncated! Continue?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub

        ' Open the PDF
        Dim pdfDoc As New Syncfusion.Pdf.Parsing.PdfLoadedDocument(_currentExpoPDF.FilePath)

        ' Change the field values to field names
        For Each fld As Syncfusion.Pdf.Parsing.PdfLoadedField In pdfDoc.Form.Fields
            Try
                ' Only works for TextBox Fields
                CObj(fld).Text = fld.Name
            Catch ex As Exception

            End Try
        Next

        ' Save the file
        Dim fi As New System.IO.FileInfo(_currentExpoPDF.FilePath)
        Dim _documentPath As String = fi.FullName
        ' For example, claim.pdf becomes claim_fieldnames.pdf in the same folder, and the original
        ' file is left untouched.
        _documentPath = System.IO.Path.Combine(fi.DirectoryName, System.IO.Path.GetFileNameWithoutExtension(fi.Name) & String.Format("_fieldnames{0}", fi.Extension))

        Try
            pdfDoc.Save(_documentPath)
        Catch ex As Exception
            ' The file-in-use error gets its own message, any other save error is shown as is, and
            ' both stop before the open step.
            If ex.Message.StartsWith("The process cannot access the file") Then
                MessageBox.Show("Looks like the file is already open. Please close it and try again!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                MessageBox.Show(ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Finally
            ' The document is closed even when the save fails and Exit Sub runs.
            pdfDoc.Close(True)
        End Try

        ' Open the file
        Try
            ' The saved copy opens in the program associated with its extension, and any failure
            ' to start it is ignored.
            System.Diagnostics.Process.Start(_documentPath)
        Catch ex1 As System.IO.FileNotFoundException

        Catch ex As Exception

        End Try

    End Sub


End Class
