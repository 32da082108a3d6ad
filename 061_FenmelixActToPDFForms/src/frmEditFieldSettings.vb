' A dialog for editing how one PDF merge field is filled: left unmapped, mapped to a function,
' mapped to a my-record contact or company field, or mapped to an Act table field with an optional
' index. Load copies the field's MapType, MapDescriptor and RowNumber into the radio buttons and
' combos. While it does so, the loading flag stops the table-type handler from resetting the
' index. Each combo handler checks its own radio button and refills the matching field list. OK
' writes the chosen mapping back into the same MergeField object, while Cancel only closes the
' dialog.
Imports Act.UI
Imports Fenmelix.ACTExpo

Public Class frmEditFieldSettings

    Friend _currentField As MergeField
    Friend _mergeFieldList As MergeFieldList
    ''' <summary>
    ''' True only during Load, so that cboActFieldType_SelectedIndexChanged skips
    ''' PopulateIndexes(Nothing) and the saved RowNumber can be selected afterwards.
    ''' </summary>
    Friend loading As Boolean

    Public Sub New(ByVal field As MergeField, ByVal list As MergeFieldList)
        InitializeComponent()
        _currentField = field
        _mergeFieldList = list
    End Sub

    Private Sub frmEditFieldSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loading = True
        LoadProductFieldCombo()
        With _currentField
            txtPDFFieldName.Text = .Name
            txtPDFFieldType.Text = [Enum].GetName(GetType(MergeField.FieldTypeEnum), .FieldType)
            If .MapType = MergeField.MapTypeEnum.None Then
                rbNotMapped.Checked = True
            ElseIf .MapType = MergeField.MapTypeEnum.Variable Then
                rbFunction.Checked = True
                If cboFunction.Items.Contains(.MapDescriptor) Then
                    cboFunction.Text = .MapDescriptor
                End If
            ElseIf .MapType = MergeField.MapTypeEnum.MyRecordContactField OrElse .MapType = MergeField.MapTypeEnum.MyRecordCompanyField Then
                ' Subtracting 7 turns the my-record map type into a combo index, and btnOK adds
                ' the 7 back. Setting SelectedIndex also fires
                ' cboMyRecordType_SelectedIndexChanged, which fills CboACTFields2.
                cboMyRecordType.SelectedIndex = .MapType - 7
                rbMyRecord.Checked = True
            Else
                ' This fires cboActFieldType_SelectedIndexChanged, which fills the field list.
                ' Because loading is True, that handler leaves the indexes alone for the next
                ' line.
                cboActFieldType.SelectedIndex = .MapType - 1 'contact = 1 so index = 0
                rbActField.Checked = True
                PopulateIndexes(.RowNumber)
            End If
        End With
        loading = False
    End Sub

    Private Sub LoadProductFieldCombo()
        ' The blank first entry means no product is chosen; SelectProductField starts at 1 to skip
        ' it.
        cboProductFields.Items.Add("")
        For Each pair As KeyValuePair(Of String, ProductField) In Plugin.Productfields
            cboProductFields.Items.Add(pair.Value)
        Next
        cboProductFields.DisplayMember = "DisplayName"
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rbNotMapped.Checked Then
            _currentField.RemoveMap()
        ElseIf rbFunction.Checked Then
            _currentField.SetFunction(cboFunction.Text)
        ElseIf rbMyRecord.Checked Then
            ' Combo index 0 becomes map type 7 and index 1 becomes 8, the reverse of the step in
            ' Load; my-record fields take no index.
            _currentField.SetActField(CboACTFields2.SelectedItem, cboMyRecordType.SelectedIndex + 7, Nothing)
        Else
            ' The product combo is visible only when the table type is Product, so visibility
            ' decides which list supplies the selected field.
            If cboProductFields.Visible = True Then
                ' Index text is sent only while cboIndex is shown, which PopulateIndexes allows
                ' for tables other than Contact, Company and Group.
                _currentField.SetActField(cboProductFields.SelectedItem, cboActFieldType.SelectedIndex + 1, If(cboIndex.Visible, cboIndex.Text, ""))
            Else
                _currentField.SetActField(CboACTFields1.SelectedItem, cboActFieldType.SelectedIndex + 1, If(cboIndex.Visible, cboIndex.Text, ""))
            End If

        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cboActFieldType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActFieldType.SelectedIndexChanged
        rbActField.Checked = True
        CboACTFields1.Items.Clear()
        ' For example, SelectedIndex 2 gives TableType 3.
        Dim fieldType As ACTFunctions.TableType = cboActFieldType.SelectedIndex + 1 'contact = 1 so index = 0
        CboACTFields1.TypeOfField = fieldType
        If fieldType = ACTFunctions.TableType.Product Then
            cboProductFields.Visible = True
            SelectProductField(_currentField)
            CboACTFields1.Visible = False
        Else
            cboProductFields.Visible = False
            CboACTFields1.Visible = True
        End If
        CboACTFields1.Populate2(Plugin.ACTAPPL.ActFramework, _currentField.MapDescriptor)
        ' Once loading is over, a change of table type resets the index list to its first entry.
        If Not loading Then
            PopulateIndexes(Nothing)
        End If
    End Sub

    Private Sub SelectProductField(ByVal selected As MergeField)
        ' If no RealName equals the stored descriptor, the current selection is left unchanged.
        For item As Integer = 1 To cboProductFields.Items.Count - 1
            Dim field As ProductField = cboProductFields.Items(item)
            If field.RealName = selected.MapDescriptor Then
                cboProductFields.SelectedIndex = item
                Exit Sub
            End If
        Next
    End Sub

    Private Sub PopulateIndexes(ByVal selectedValue As String)
        Dim ft As ACTFunctions.TableType = (cboActFieldType.SelectedIndex + 1)
        ' Contact, Company and Group tables take no index, so the index combo is hidden and its
        ' list is left as it was.
        Select Case ft
            Case ACTFunctions.TableType.Contact, ACTFunctions.TableType.Company, ACTFunctions.TableType.Group
                cboIndex.Visible = False
                Exit Sub
            Case Else
                cboIndex.Visible = True
        End Select

        cboIndex.Items.Clear()
        ' Only Opportunity and Product tables get an index list from the merge field list.
        Dim indexes As List(Of String) = Nothing
        If ft = ACTFunctions.TableType.Opportunity Then
            indexes = _mergeFieldList.GetAcceptableIndexes(MergeField.MapTypeEnum.OpportunityField)
        ElseIf ft = ACTFunctions.TableType.Product Then
            indexes = _mergeFieldList.GetAcceptableIndexes(MergeField.MapTypeEnum.ProductField)
        End If
        For Each index As String In indexes
            cboIndex.Items.Add(index)
        Next
        ' In VB, Nothing equals String.Empty, so PopulateIndexes(Nothing) selects the first index;
        ' a value that is not found leaves nothing selected after the Clear.
        If selectedValue <> String.Empty Then
            For item As Integer = 0 To cboIndex.Items.Count - 1
                If cboIndex.Items(item) = selectedValue Then
                    cboIndex.SelectedIndex = item
                    Exit Sub
                End If
            Next
        Else
            cboIndex.SelectedIndex = 0
        End If
    End Sub

    Private Sub rbActField_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbActField.CheckedChanged
        ' Choosing the Act field option with no table type selected defaults to index 0 (Contact),
        ' which triggers the handler that fills the field list.
        If cboActFieldType.SelectedIndex = -1 Then
            'set default
            cboActFieldType.SelectedIndex = 0
        End If
    End Sub

    Private Sub cboFunction_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFunction.SelectedIndexChanged
        ' The guard keeps a cleared selection (index -1) from switching the mapping to Function.
        If cboFunction.SelectedIndex > -1 Then
            rbFunction.Checked = True
        End If
    End Sub

    Private Sub cboMyRecordType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMyRecordType.SelectedIndexChanged
        rbMyRecord.Checked = True
        CboACTFields2.Items.Clear()
        ' Index 0 gives TableType 1, the same contact-first mapping used for cboActFieldType.
        Dim fieldType As ACTFunctions.TableType = cboMyRecordType.SelectedIndex + 1
        CboACTFields2.TypeOfField = fieldType
        CboACTFields2.Populate2(Plugin.ACTAPPL.ActFramework, _currentField.MapDescriptor)
    End Sub

    Private Sub rbMyRecord_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMyRecord.CheckedChanged
        ' This defaults to the first my-record type, and the change handler then fills
        ' CboACTFields2.
        If cboMyRecordType.SelectedIndex = -1 Then
            'set default
            cboMyRecordType.SelectedIndex = 0
        End If
    End Sub
End Class
