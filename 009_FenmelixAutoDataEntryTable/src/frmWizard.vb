' Edits one clsScheme in place in a modal form. The constructor lists the table's fields, and
' ShowRows copies the chosen reference and target fields into the scheme and redraws its rows.
' Every row edit, import and field change goes back through ShowRows, so the list and the scheme
' stay in step. The row, import and advanced windows get the same scheme object, so their changes
' land in it directly. A scheme is never saved to a file here; OK only adds a new one to
' Plugin.curSchemes, while an edited one is already there.
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo

''' <summary>
''' Scheme editor: the reference field (one scheme per reference field, so those of the other
''' schemes are not offered), the target fields it fills, and its table of rows (reference value
''' and the values of the target fields), typed in, edited, deleted or imported from a CSV or text
''' file; Advanced... sets the save and refresh options. OK writes the scheme (a new one is added to
''' the table's schemes, active) and returns its reference field name.
''' </summary>
Public Class frmWizard
    Inherits Form

    ''' <summary>
    ''' Set only on OK, to the reference field's internal name rather than its display name.
    ''' </summary>
    Public ReturnedValue As String
    Private ReadOnly _Scheme As clsScheme
    ''' <summary>
    ''' Decides whether OK appends the scheme to Plugin.curSchemes.
    ''' </summary>
    Private ReadOnly _IsNew As Boolean
    ''' <summary>
    ''' Both lists hold these descriptor objects, so their selected and checked items cast back to
    ''' DBFieldDescriptor.
    ''' </summary>
    Private ReadOnly _Fields As DBFieldDescriptor()
    Friend WithEvents cboReference As New ComboBox With {.Name = "cboReference", .DropDownStyle = ComboBoxStyle.DropDownList, .Bounds = New Rectangle(130, 12, 250, 21)}
    Friend WithEvents lstTargets As New CheckedListBox With {.Name = "lstTargets", .CheckOnClick = True, .Bounds = New Rectangle(12, 60, 200, 290)}
    Friend WithEvents lvwData As New ListView With {.Name = "lvwData", .View = View.Details, .FullRowSelect = True, .Bounds = New Rectangle(220, 60, 524, 290)}
    Friend WithEvents btnAddRow As New Button With {.Name = "btnAddRow", .Text = "Add...", .Bounds = New Rectangle(220, 358, 80, 23)}
    Friend WithEvents btnEditRow As New Button With {.Name = "btnEditRow", .Text = "Edit...", .Bounds = New Rectangle(306, 358, 80, 23)}
    Friend WithEvents btnDeleteRow As New Button With {.Name = "btnDeleteRow", .Text = "Delete", .Bounds = New Rectangle(392, 358, 80, 23)}
    Friend WithEvents btnImport As New Button With {.Name = "btnImport", .Text = "Import...", .Bounds = New Rectangle(478, 358, 80, 23)}
    Friend WithEvents btnAdvanced As New Button With {.Name = "btnAdvanced", .Text = "Advanced...", .Bounds = New Rectangle(12, 400, 90, 23)}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Bounds = New Rectangle(588, 400, 75, 23)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(669, 400, 75, 23)}

    ''' <summary>A new scheme of the current view's table.</summary>
    Public Sub New(ByVal ExistingItems() As String)
        ' A new scheme takes its table from the current view.
        Me.New(New clsScheme(ACTFunctions.GetTableTypeFromView(Plugin.ACTAPPL)), ExistingItems, True)
    End Sub

    Public Sub New(ByVal Scheme As clsScheme, ByVal ExistingItems() As String)
        Me.New(Scheme, ExistingItems, False)
    End Sub

    Private Sub New(ByVal Scheme As clsScheme, ByVal ExistingItems() As String, ByVal IsNew As Boolean)
        _Scheme = Scheme
        _IsNew = IsNew
        Text = "Automatic Data Entry - Table scheme"
        ClientSize = New Size(756, 435)
        FormBorderStyle = FormBorderStyle.FixedDialog
        CancelButton = btnCancel
        Controls.AddRange(New Control() {New Label With {.Text = "Reference field:", .Bounds = New Rectangle(12, 15, 115, 18)}, cboReference,
                                         New Label With {.Text = "Target fields:", .Bounds = New Rectangle(12, 42, 200, 16)}, lstTargets, lvwData,
                                         btnAddRow, btnEditRow, btnDeleteRow, btnImport, btnAdvanced, btnOK, btnCancel})
        Dim fw = Plugin.ACTAPPL.ActFramework
        ' Any table other than companies, groups or opportunities falls back to contacts, matching
        ' the Case Else in btnOK_Click.
        Select Case Scheme.Table
            Case ACTFunctions.TableType.Companies : _Fields = fw.Companies.GetFieldDescriptors()
            Case ACTFunctions.TableType.Groups : _Fields = fw.Groups.GetFieldDescriptors()
            Case ACTFunctions.TableType.Opportunities : _Fields = fw.Opportunities.GetFieldDescriptors()
            Case Else : _Fields = fw.Contacts.GetFieldDescriptors()
        End Select
        cboReference.DisplayMember = "DisplayName"
        lstTargets.DisplayMember = "DisplayName"
        For Each f In _Fields.OrderBy(Function(d) d.DisplayName)
            ' ExistingItems holds the other schemes' display names, so a field that is already a
            ' reference can't be chosen again. Nothing offers every field.
            If ExistingItems Is Nothing OrElse Not ExistingItems.Contains(f.DisplayName) Then cboReference.Items.Add(f)
            ' Restores the checks from the stored names split on SEPARATOR, matched on the
            ' internal name. For example "Phone|City" checks the fields named Phone and City.
            lstTargets.Items.Add(f, Scheme.ConcatenatedTargetFieldNames IsNot Nothing AndAlso Scheme.ConcatenatedTargetFieldNames.Split(Plugin.SEPARATOR).Contains(f.Name))
        Next
        ' A matching selection raises SelectedIndexChanged and so ShowRows. The call below also
        ' covers the case where nothing gets selected.
        cboReference.SelectedItem = Scheme.ReferenceField
        ShowRows()
    End Sub

    ''' <summary>Takes the chosen fields into the scheme and shows its rows under them.</summary>
    Private Sub ShowRows()
        ' With nothing selected, the scheme keeps its previous reference field name.
        Dim reference = TryCast(cboReference.SelectedItem, DBFieldDescriptor)
        If reference IsNot Nothing Then _Scheme.ReferenceFieldName = reference.Name
        ' The reference field is dropped from the targets even when it is checked. For example,
        ' reference City with City and Zip checked gives just "Zip".
        Dim targets = lstTargets.CheckedItems.Cast(Of DBFieldDescriptor)().Where(Function(f) f IsNot reference).Select(Function(f) f.Name).ToArray()
        ' No targets are stored as Nothing, not an empty string; btnAddRow, btnImport and btnOK
        ' test for Nothing.
        _Scheme.ConcatenatedTargetFieldNames = If(targets.Length = 0, Nothing, String.Join(Plugin.SEPARATOR, targets))
        lvwData.Items.Clear()
        ' Rows are shown only once there is a reference field and at least one target.
        If _Scheme.ReferenceField Is Nothing OrElse targets.Length = 0 Then Return
        modPopulateTable.PopulateTableTitles(lvwData, _Scheme, _Scheme.ReferenceFieldName)
        If _Scheme.DataSets IsNot Nothing Then
            For Each ds In _Scheme.DataSets
                ' Rows are added in DataSets order, so list index i is DataSets(i); SelectedRow
                ' relies on this.
                modPopulateTable.PopulateListviewRow(lvwData, ds, True)
            Next
        End If
    End Sub

    Private Sub FieldsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboReference.SelectedIndexChanged
        ShowRows()
    End Sub

    Private Sub TargetsChanged(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles lstTargets.ItemCheck
        ' ItemCheck fires before the check state changes, so CheckedItems would still hold the old
        ' state. BeginInvoke runs ShowRows after the change instead. BeginInvoke needs a window
        ' handle, hence the guard; the constructor calls ShowRows itself.
        If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf ShowRows))
    End Sub

    Private Function SelectedRow() As clsDataSet
        If lvwData.SelectedIndices.Count = 0 Then Return Nothing
        ' Only the first selected row is used, and its index maps straight into DataSets.
        Return _Scheme.DataSets(lvwData.SelectedIndices(0))
    End Function

    Private Sub btnAddRow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddRow.Click
        If _Scheme.ReferenceField Is Nothing OrElse _Scheme.ConcatenatedTargetFieldNames Is Nothing Then Return
        Using frm As New frmInput(_Scheme, Nothing)
            ' Both statements after Then run only on OK.
            If frm.ShowDialog() = DialogResult.OK Then _Scheme.AddDataSet(frm.ReturnedDS) : ShowRows()
        End Using
    End Sub

    Private Sub btnEditRow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditRow.Click, lvwData.DoubleClick
        Dim ds = SelectedRow()
        If ds Is Nothing Then Return
        Using frm As New frmInput(_Scheme, ds)
            If frm.ShowDialog() = DialogResult.OK Then
                ' Copying the values into the existing row keeps the same object in DataSets, so
                ' its position is unchanged.
                ds.ReferenceValue = frm.ReturnedDS.ReferenceValue
                ds.AssociatedValues = frm.ReturnedDS.AssociatedValues
                ShowRows()
            End If
        End Using
    End Sub

    Private Sub btnDeleteRow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteRow.Click
        Dim ds = SelectedRow()
        If ds Is Nothing Then Return
        _Scheme.RemoveDataSet(ds)
        ShowRows()
    End Sub

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImport.Click
        If _Scheme.ReferenceField Is Nothing OrElse _Scheme.ConcatenatedTargetFieldNames Is Nothing Then Return
        Using dlg As New OpenFileDialog With {.Filter = "CSV or text files (*.csv;*.txt)|*.csv;*.txt|All files (*.*)|*.*"}
            If dlg.ShowDialog() <> DialogResult.OK Then Return
            Using frm As New frmImportPB(dlg.FileName)
                frm.ShowDialog()
                For Each ds In frm.lstDS
                    _Scheme.AddDataSet(ds)
                Next
            End Using
        End Using
        ' Reached only after an import, because cancelling the file dialog returns earlier.
        ShowRows()
    End Sub

    Private Sub btnAdvanced_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdvanced.Click
        ' The options window changes the scheme directly; nothing shown here depends on them, so
        ' no redraw follows.
        Using frm As New frmAdvancedOptions(_Scheme)
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Takes the latest combo and check states into the scheme first. This includes a check
        ' made just before OK whose deferred ShowRows has not run yet.
        ShowRows()
        If _Scheme.ReferenceField Is Nothing OrElse _Scheme.ConcatenatedTargetFieldNames Is Nothing Then
            MessageBox.Show("Choose the reference field and at least one target field.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If _IsNew Then
            ' A new scheme starts active, so a change of its reference field runs it.
            _Scheme.isActive = True
            If Plugin.curSchemes Is Nothing Then Plugin.curSchemes = New clsSchemes
            ' Rebuilds the table's array with the new scheme last, starting from an empty array
            ' when the table had no schemes.
            Dim schemes = If(Plugin.curSchemes.GetSchemes(_Scheme.Table), New clsScheme() {}).Concat({_Scheme}).ToArray()
            Select Case _Scheme.Table
                Case ACTFunctions.TableType.Companies : Plugin.curSchemes.CompanySchemes = schemes
                Case ACTFunctions.TableType.Groups : Plugin.curSchemes.GroupSchemes = schemes
                Case ACTFunctions.TableType.Opportunities : Plugin.curSchemes.OpportunitySchemes = schemes
                Case Else : Plugin.curSchemes.ContactSchemes = schemes
            End Select
        End If
        ReturnedValue = _Scheme.ReferenceFieldName
        ' Setting DialogResult closes the form and makes ShowDialog return OK.
        DialogResult = DialogResult.OK
    End Sub
End Class
