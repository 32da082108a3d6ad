' Drives the form wizard's page flow and saving. Next checks each page before it moves on, and the
' parent-record page is shown only for custom table forms. The field lists are filled the first
' time the fields page opens, and the grid is rebuilt from the chosen fields each time the field
' options page is entered. Per-field settings from the edit dialogs and from an edited form are
' held in dictionaries until saving. SaveForm depends on tempFormItems, which SaveTempFieldInfo
' fills from the grid, and sends one AutoFormV2 to the service as a new or an updated form.
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

' The wizard's page switching, field kinds and the handlers of its controls.
Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>Shows a page of the wizard with its title and description.</summary>
    Private Sub SelectTab(ByVal TabIndex As TabPageIndex)
        ' Each page sets the tab, the header title and the description together. The confirmation
        ' index shows the P6_NextPage tab.
        Select Case TabIndex
            Case TabPageIndex.P1_Start
                tcWizard.SelectedTab = P1_Start : lbtitle.Text = cTitle1 : lbDesc.Text = cDescription1
            Case TabPageIndex.P2_SubEntity
                tcWizard.SelectedTab = P2_SubEntity : lbtitle.Text = cTitle6 : lbDesc.Text = cDescription6
            Case TabPageIndex.P3_Fields
                tcWizard.SelectedTab = P3_Fields : lbtitle.Text = cTitle2 : lbDesc.Text = cDescription2
            Case TabPageIndex.P4_FieldOptions
                tcWizard.SelectedTab = P4_FieldOptions : lbtitle.Text = cTitle3 : lbDesc.Text = cDescription3
            Case TabPageIndex.P5_TextOptions
                tcWizard.SelectedTab = P5_TextOptions : lbtitle.Text = cTitle4 : lbDesc.Text = cDescription4
            Case TabPageIndex.P6_ConfirmationPage
                tcWizard.SelectedTab = P6_NextPage : lbtitle.Text = cTitle5 : lbDesc.Text = cDescription5
        End Select
        ' Previous is off on the first page and Next is off on the last. For example, P3_Fields
        ' enables both.
        btnPrevious.Enabled = TabIndex <> TabPageIndex.P1_Start
        btnNext.Enabled = TabIndex <> TabPageIndex.P6_ConfirmationPage
        ' The form may be saved once its fields have been chosen (they are read from the field options page).
        btnSaveClose.Enabled = TabIndex >= TabPageIndex.P4_FieldOptions
        ' Apply follows the same rule as Save & Close, so both become available together from the
        ' field options page on.
        btnApply.Enabled = btnSaveClose.Enabled
    End Sub

    ''' <summary>The kind of input a field gets on the form, from its type and drop-down settings.</summary>
    Private Function GetFieldType(ByVal f As DBFieldDescriptor) As TypeOfField
        ' A stored setting decides the kind unless it is Checkbox. A Checkbox entry falls through
        ' to the type checks, so a YesNo field still reaches Checkbox below.
        If dicDD.ContainsKey(f) AndAlso dicDD(f).FieldType <> TypeOfField.Checkbox Then Return dicDD(f).FieldType
        ' A field with a drop-down list gets a list kind here. Only plain Text carries on to the
        ' mapping by the field's data type.
        Dim listType = GetDropdownListType(f, cboHiddenFields.MainTypeOfField)
        If listType <> TypeOfField.Text Then Return listType
        Select Case f.ACTFieldType
            Case Act.Framework.Database.FieldDataType.EmailAddress : Return TypeOfField.Email
            Case Act.Framework.Database.FieldDataType.URL : Return TypeOfField.URL
            Case Act.Framework.Database.FieldDataType.Memo : Return TypeOfField.Memo
            Case Act.Framework.Database.FieldDataType.Number : Return TypeOfField.Numeric
            Case Act.Framework.Database.FieldDataType.Decimal : Return TypeOfField.Decimal
            Case Act.Framework.Database.FieldDataType.Currency : Return TypeOfField.Currency
            Case Act.Framework.Database.FieldDataType.YesNo : Return TypeOfField.Checkbox
            ' Date-only and date-time fields both get the same Date input.
            Case Act.Framework.Database.FieldDataType.DateOnly, Act.Framework.Database.FieldDataType.DateTime : Return TypeOfField.Date
            Case Act.Framework.Database.FieldDataType.TimeOnly : Return TypeOfField.Time
            Case Act.Framework.Database.FieldDataType.PhoneNumber : Return TypeOfField.Phone
            Case Else : Return TypeOfField.Text
        End Select
    End Function

#Region "Pages"

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        ' Select Case True runs the first case whose test holds, which here is the tab currently
        ' shown.
        Select Case True
            Case tcWizard.SelectedTab Is P1_Start
                ' A name made only of spaces counts as empty, because it is trimmed first.
                If txtName.Text.Trim = String.Empty Then
                    MessageBox.Show("You need to give the form a name!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtName.Focus()
                    Exit Sub
                End If
                ' Duplicate names are checked only for new forms, trimmed and ignoring case. For
                ' example, "Leads " clashes with an existing "leads".
                If _currentForm Is Nothing AndAlso _lstExistingFormNames IsNot Nothing AndAlso _lstExistingFormNames.Any(Function(n) String.Equals(n, txtName.Text.Trim, StringComparison.OrdinalIgnoreCase)) Then
                    MessageBox.Show("A form with this name already exists. Please choose another name.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtName.Focus()
                    Exit Sub
                End If
                ' The check fails only when nothing is selected and no text is typed either. Typed
                ' text on its own passes this check.
                If rbOther.Checked AndAlso cboOtherTables.SelectedIndex = -1 AndAlso cboOtherTables.Text = String.Empty Then
                    MessageBox.Show("You need to select a table for the form!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cboOtherTables.Focus()
                    Exit Sub
                End If
                If IsCustomTableForm() Then
                    SelectTab(TabPageIndex.P2_SubEntity)
                    ' The parent page is set up only on its first visit, so choices made there
                    ' survive later Back and Next.
                    If Not p2SubEntityInitialized Then
                        ' The flag is set before the parent radio buttons are checked. Each check
                        ' therefore also runs InitializeReferenceField through
                        ' rbParent_CheckedChanged, and the call below covers the case where no
                        ' radio button changes.
                        p2SubEntityInitialized = True
                        If _currentForm IsNot Nothing Then
                            Select Case GetFormParentTableType(_currentForm)
                                Case TableType.Contact : rbParentContact.Checked = True
                                Case TableType.Company : rbParentCompany.Checked = True
                                Case TableType.Group : rbParentGroup.Checked = True
                                Case TableType.Opportunity : rbParentOpportunity.Checked = True
                            End Select
                        End If
                        InitializeReferenceField()
                    End If
                Else
                    ShowFieldsPage()
                End If
            Case tcWizard.SelectedTab Is P2_SubEntity
                If GetParentTableType() = TableType.None Then
                    MessageBox.Show("You need to select the type of the parent records!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                If cboReferenceField.SelectedIndex = -1 Then
                    MessageBox.Show("You need to select the field that identifies the parent record!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cboReferenceField.Focus()
                    Exit Sub
                End If
                ' The parent choice and the reference field position are kept in form fields when
                ' this page is left.
                parentReferenceFieldIndex = cboReferenceField.SelectedIndex
                customTableParentEntityID = GetParentTableType()
                ShowFieldsPage()
            Case tcWizard.SelectedTab Is P3_Fields
                If sltFields.lstTarget.Items.Count = 0 Then
                    MessageBox.Show("You need to select at least one field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' For other-table forms, the field requirements of the chosen table must be met,
                ' or the wizard stays on the fields page.
                If rbOther.Checked AndAlso Not CheckOtherTablesFieldRequirements(cboOtherTables.Text) Then Exit Sub
                ' The grid is rebuilt from the target list on every entry to the options page, so
                ' adding or removing fields takes effect here.
                LoadGridWithData()
                SelectTab(TabPageIndex.P4_FieldOptions)
            Case tcWizard.SelectedTab Is P4_FieldOptions
                ' EndEdit commits a cell still being edited, so SaveTempFieldInfo reads the value
                ' shown and not the value before the edit.
                dg.EndEdit()
                SaveTempFieldInfo()
                SelectTab(TabPageIndex.P5_TextOptions)
            Case tcWizard.SelectedTab Is P5_TextOptions
                SelectTab(TabPageIndex.P6_ConfirmationPage)
        End Select
    End Sub

    Private Sub btnPrevious_Click(sender As Object, e As EventArgs) Handles btnPrevious.Click
        Select Case True
            Case tcWizard.SelectedTab Is P6_NextPage : SelectTab(TabPageIndex.P5_TextOptions)
            Case tcWizard.SelectedTab Is P5_TextOptions : SelectTab(TabPageIndex.P4_FieldOptions)
            Case tcWizard.SelectedTab Is P4_FieldOptions
                ' Leaving the options page backwards also captures the grid, so edits are not lost
                ' when coming back through LoadGridWithData.
                dg.EndEdit()
                SaveTempFieldInfo()
                SelectTab(TabPageIndex.P3_Fields)
            ' From the fields page, Back goes to the parent-record page only for custom table
            ' forms, which are the forms that passed through it.
            Case tcWizard.SelectedTab Is P3_Fields : SelectTab(If(IsCustomTableForm(), TabPageIndex.P2_SubEntity, TabPageIndex.P1_Start))
            Case Else : SelectTab(TabPageIndex.P1_Start)
        End Select
    End Sub

    Private Sub ShowFieldsPage()
        SelectTab(TabPageIndex.P3_Fields)
        ' Both lists are empty only before the first load. Later visits keep the user's choices
        ' and do not reload.
        If sltFields.lstSource.Items.Count = 0 AndAlso sltFields.lstTarget.Items.Count = 0 Then LoadFieldLists()
        ' When changes to fields are not allowed, both add buttons are disabled and Block_Enabled
        ' is attached to their EnabledChanged events. Any later change of their enabled state then
        ' passes through it.
        If Not _AllowChangesInField Then
            sltFields.btnAddAll.Enabled = False
            sltFields.btnAdd.Enabled = False
            AddHandler sltFields.btnAddAll.EnabledChanged, AddressOf Block_Enabled
            AddHandler sltFields.btnAdd.EnabledChanged, AddressOf Block_Enabled
            lbAddingIsDisabled.Visible = True
        End If
    End Sub

    ''' <summary>A form on a custom table: its records hang under a parent record.</summary>
    Private Function IsCustomTableForm() As Boolean
        ' Any table other than the four built-in names counts as a custom table. For example,
        ' "Note" gives False and a custom table named "Projects" gives True.
        Return rbOther.Checked AndAlso Not {NOTE, HISTORY, ACTIVITY, OPPORTUNITY}.Contains(cboOtherTables.Text)
    End Function

    Private Function GetParentTableType() As TableType
        ' The first checked parent radio button wins. With none checked, the result is None, which
        ' Next rejects on the parent page.
        If rbParentContact.Checked Then Return TableType.Contact
        If rbParentCompany.Checked Then Return TableType.Company
        If rbParentGroup.Checked Then Return TableType.Group
        If rbParentOpportunity.Checked Then Return TableType.Opportunity
        Return TableType.None
    End Function

    ''' <summary>The parent table's fields, the edited form's reference field selected.</summary>
    Private Sub InitializeReferenceField()
        Dim tt = GetParentTableType()
        ' With no parent chosen, the combo is left as it is.
        If tt = TableType.None Then Exit Sub
        cboReferenceField.TypeOfField = tt
        cboReferenceField.Populate2(Plugin.ACTAPPL)
        cboReferenceField.DisplayMember = "DisplayName"
        Dim info = If(_currentForm Is Nothing, Nothing, _currentForm.CustomTableInfo)
        If info IsNot Nothing AndAlso info.MainTableReferenceFieldSchema IsNot Nothing Then
            For i = 0 To cboReferenceField.Items.Count - 1
                ' Items are matched by field name against the saved reference field's real name.
                ' If several match, the last one stays selected.
                If TypeOf cboReferenceField.Items(i) Is DBFieldDescriptor AndAlso CType(cboReferenceField.Items(i), DBFieldDescriptor).Name = info.MainTableReferenceFieldSchema.RealName Then cboReferenceField.SelectedIndex = i
            Next
            ' The saved label is restored even when no item matched the saved name.
            txtLabelRefField.Text = info.MainTableReferenceFieldSchema.Label
        End If
    End Sub

    Private Sub rbParent_CheckedChanged(sender As Object, e As EventArgs) Handles rbParentContact.CheckedChanged, rbParentCompany.CheckedChanged, rbParentGroup.CheckedChanged, rbParentOpportunity.CheckedChanged
        ' CheckedChanged fires for both the radio button being cleared and the one being checked.
        ' Only the checked one reloads, and only after the parent page has been set up.
        If CType(sender, RadioButton).Checked AndAlso p2SubEntityInitialized Then InitializeReferenceField()
    End Sub

    ''' <summary>The field options grid: a row per chosen field with its label, mandatory and hidden
    ''' flags and default value, as the form (or the options already set) holds them.</summary>
    Private Sub LoadGridWithData()
        Dim rows As New List(Of FieldShortDetails)
        For Each mtf As MultiTableField In sltFields.lstTarget.Items
            Dim row As New FieldShortDetails With {.Field = mtf, .Label = mtf.DisplayName, .DefaultValue = ""}
            ' Options already set in this session come first. After that come the edited form's
            ' saved fields, both matched by display name. With no current form, an empty list
            ' stands in, so the lookup yields Nothing.
            Dim known = If(tempFormItems.FirstOrDefault(Function(f) f.DisplayName = mtf.DisplayName),
                           If(_currentForm?.FieldDetailsAndSchemas, New List(Of FieldDetailsAndSchema)).FirstOrDefault(Function(f) f.DisplayName = mtf.DisplayName))
            If known IsNot Nothing Then
                ' An empty saved label leaves the field's display name as the label.
                If known.Label <> String.Empty Then row.Label = known.Label
                row.Mandatory = known.Mandatory
                row.Hidden = known.Hidden
                row.DefaultValue = If(known.DefaultValue, "")
            ElseIf mtf.FieldDescriptor IsNot Nothing Then
                ' A field seen for the first time is mandatory when its database attribute does
                ' not allow empty values.
                row.Mandatory = Not ACTFunctions.GetAllowEmptyAttribute(mtf.FieldDescriptor)
            End If
            rows.Add(row)
        Next
        ' The grid is bound through a DataTable, so its columns are named after FieldShortDetails'
        ' properties. The FormClosing handler looks up those same column names.
        dg.DataSource = New BindingSource With {.DataSource = ToDataTable(rows)}
        dg.Columns("Field").Visible = False
        dg.Columns("FieldDisplayName").HeaderText = "Field Name"
        dg.Columns("FieldDisplayName").ReadOnly = True
        dg.Columns("FieldDisplayName").DisplayIndex = 0
        dg.Columns("Label").DisplayIndex = 1
        dg.Columns("Mandatory").DisplayIndex = 2
        dg.Columns("Hidden").DisplayIndex = 3
        dg.Columns("DefaultValue").HeaderText = "Default Value"
    End Sub

#End Region

#Region "Handlers"

    Private Sub txtName_KeyDown(sender As Object, e As KeyEventArgs) Handles txtName.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress keeps Enter from reaching the text box, and the key then acts as
            ' the Next button.
            e.SuppressKeyPress = True
            btnNext.PerformClick()
        End If
    End Sub

    Private Sub btnCredentials_Click(sender As Object, e As EventArgs) Handles btnCredentials.Click
        Dim f As New frmCredentials(_currentForm, temporaryCredentials)
        ' Credentials chosen here stay in temporaryCredentials until SaveForm sends them. Cancel
        ' keeps the earlier ones.
        If f.ShowDialog() = DialogResult.OK Then temporaryCredentials = f.ReturnedCredentials
    End Sub

    Private Sub txtIntroduction_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles txtIntroduction.MouseDoubleClick
        btnHTMLIntro_Click(sender, e)
    End Sub

    Private Sub txtThankYouMessage_DoubleClick(sender As Object, e As EventArgs) Handles txtThankYouMessage.DoubleClick
        btnHTMLThankYou_Click(sender, e)
    End Sub

    Private Sub txtReturnURL_TextChanged(sender As Object, e As EventArgs) Handles txtReturnURL.TextChanged
        ' Next-page options only make sense with a return address, so the button follows whether
        ' the text is empty.
        btnURLOptions.Enabled = txtReturnURL.Text <> String.Empty
    End Sub

    Private Sub btnURLOptions_Click(sender As Object, e As EventArgs) Handles btnURLOptions.Click
        ' The dialog gets the fields currently chosen, plus the options and target kept so far.
        ' Cancel leaves both unchanged.
        Dim f As New frmNextPageOptions(sltFields.lstTarget.Items.OfType(Of MultiTableField)().ToList(), returnURLSettings, temporaryReturnUrlTarget)
        If f.ShowDialog() = DialogResult.OK Then
            returnURLSettings = f.ReturnedSettings
            temporaryReturnUrlTarget = f.cboTarget.Text
        End If
    End Sub

    ''' <summary>A right click on a row selects it, so the context menu acts on it.</summary>
    Private Sub dg_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dg.CellMouseDown
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            ' The flag is set for the mouse-up handling of the grid. Math.Max keeps column -1, the
            ' row header, from being used as a cell index.
            skipCellMouseUp = True
            dg.CurrentCell = dg.Rows(e.RowIndex).Cells(Math.Max(0, e.ColumnIndex))
        End If
    End Sub

    ''' <summary>A label can't be emptied: the form shows it in front of the field.</summary>
    Private Sub dg_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dg.CellValidating
        ' Only the Label column is checked. Cancel keeps the editor open until a non-blank label
        ' is entered.
        If dg.Columns(e.ColumnIndex).Name = "Label" AndAlso CStr(e.FormattedValue).Trim = String.Empty Then
            MessageBox.Show("The label can't be empty.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If
    End Sub

    Private Sub mnuEditLabel_Click(sender As Object, e As EventArgs) Handles mnuEditLabel.Click
        If dg.CurrentRow Is Nothing Then Exit Sub
        Dim cell = dg.CurrentRow.Cells("Label")
        ' An empty cell opens the editor with an empty string, and the text comes back only on OK.
        Dim f As New frmHTMLEditor(CStr(If(cell.Value, "")), "Edit Label")
        If f.ShowDialog() = DialogResult.OK Then cell.Value = f.ReturnedText
    End Sub

    Private Sub mnuResetLabels_Click(sender As Object, e As EventArgs) Handles mnuResetLabels.Click
        For Each row As DataGridViewRow In dg.Rows
            ' Every row's label goes back to the field's display name, which is the value a new
            ' row gets in LoadGridWithData.
            row.Cells("Label").Value = row.Cells("FieldDisplayName").Value
        Next
    End Sub

    ''' <summary>The settings of the current row's field by its kind: drop-down, check box, date or memo.</summary>
    Private Sub mnuEditSettings_Click(sender As Object, e As EventArgs) Handles mnuEditSettings.Click
        If dg.CurrentRow Is Nothing Then Exit Sub
        ' The grid row index is used as an index into the target list. This holds because
        ' LoadGridWithData adds one row per target item in the same order.
        currentIndex = dg.CurrentRow.Index
        currentField = TryCast(sltFields.lstTarget.Items(currentIndex), MultiTableField)
        ' Only fields backed by a database field descriptor have settings, because all the
        ' dictionaries below use that descriptor as their key.
        If currentField Is Nothing OrElse currentField.FieldDescriptor Is Nothing Then Exit Sub
        Dim fd = currentField.FieldDescriptor
        Dim kind = GetFieldType(fd)
        Select Case kind
            Case TypeOfField.Checkbox
                currentEditType = EditType.CheckboxSettings
                ' A check box field without stored settings starts from new drop-down details of
                ' its own kind. The result is stored only on OK.
                Dim f As New frmCheckboxSettings(fd, If(dicDD.ContainsKey(fd), dicDD(fd), New DropdownDetails(kind, False, False)))
                If f.ShowDialog() = DialogResult.OK Then dicDD(fd) = f.ReturnedDDD
            Case TypeOfField.Date
                Dim f As New frmDateSettings(fd, If(dicYearSpans.ContainsKey(fd), dicYearSpans(fd), Nothing))
                If f.ShowDialog() = DialogResult.OK Then dicYearSpans(fd) = f.ReturnedYearSpan
            Case TypeOfField.Memo
                ' A memo field without a stored row count opens with 0.
                Dim f As New frmMemoSettings(If(dicMemoRowCount.ContainsKey(fd), dicMemoRowCount(fd), 0))
                If f.ShowDialog() = DialogResult.OK Then dicMemoRowCount(fd) = f.ReturnedRowCount
            Case TypeOfField.Text, TypeOfField.Numeric, TypeOfField.Decimal, TypeOfField.Currency, TypeOfField.URL, TypeOfField.Email, TypeOfField.Phone, TypeOfField.Time
                MessageBox.Show("This field has no additional settings.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Every remaining kind is treated as a drop-down list. Its details go into ddd before
            ' the dialog opens and into dicDD on OK.
            Case Else
                currentEditType = EditType.DropdownSettings
                ddd = If(dicDD.ContainsKey(fd), dicDD(fd), New DropdownDetails(kind, False, False))
                Dim f As New frmDropdownList(fd, ddd)
                If f.ShowDialog() = DialogResult.OK Then dicDD(fd) = f.ReturnedDDD
        End Select
    End Sub

    Private Sub mnuEditValidationSettings_Click(sender As Object, e As EventArgs) Handles mnuEditValidationSettings.Click
        If dg.CurrentRow Is Nothing Then Exit Sub
        Dim field = TryCast(sltFields.lstTarget.Items(dg.CurrentRow.Index), MultiTableField)
        If field Is Nothing Then Exit Sub
        Dim f As New frmEditFieldValidationSettings(disabledFields.Contains(field.Name))
        If f.ShowDialog() = DialogResult.OK Then
            ' The name is removed first and added back only when read-only is ticked, so the list
            ' ends with at most one entry per name from this dialog.
            disabledFields.Remove(field.Name)
            If f.chkReadOnly.Checked Then disabledFields.Add(field.Name)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Fills the fields page the first time it shows: the fields of the form's table and of the
    ''' secondary tables checked (cboHiddenFields), an existing form's fields in the target and the
    ''' others in the source, or for a new form the fields each record type starts with.
    ''' </summary>
    Private Sub LoadFieldLists()
        Dim tt = GetEntityType()
        ' Only an other-table form passes a table name. For the four main record types it is
        ' Nothing.
        Dim tableName = If(rbOther.Checked, cboOtherTables.Text, Nothing)
        ' Opportunity picked from the other-tables combo is loaded as the Opportunity table. Other
        ' choices use the entity type.
        cboHiddenFields.MainTypeOfField = If(tableName = OPPORTUNITY, TableType.Opportunity, tt)
        cboHiddenFields.CustomTableName = If(tt = TableType.CustomTable, tableName, Nothing)
        ' Custom tables are passed by display name and the others by their enum name minus its
        ' first letter. For example, "tCompany" becomes "Company".
        cboHiddenFields.SecondaryTables = lstSecondaryRecords.CheckedItems.Cast(Of Object)().Select(Function(x) If(TypeOf x Is CustomTable, DirectCast(x, CustomTable).DisplayName, x.ToString().Substring(1))).ToList()
        ' The combo is populated only after the main table, the custom table name and the
        ' secondary tables are set, because they decide which fields it lists.
        cboHiddenFields.Populate2(Plugin.ACTAPPL)
        If _currentForm IsNot Nothing Then
            Dim fields = cboHiddenFields.Items.OfType(Of MultiTableField)().ToList()
            ' Empty entries in the saved field list are skipped.
            For Each fd In _currentForm.FieldDetailsAndSchemas.Where(Function(x) x IsNot Nothing)
                Dim mtf = fields.FirstOrDefault(Function(x) x.DisplayName = fd.DisplayName)
                ' A saved field no longer among the available fields is dropped. Settings are
                ' loaded only when AddItemToTarget returns True.
                If mtf IsNot Nothing AndAlso AddItemToTarget(mtf) Then
                    displayNamesAlreadyAdded.Add(mtf.DisplayName)
                    LoadFieldSettings(mtf, fd)
                End If
            Next
            ' The remaining fields go to the source list after the saved ones are placed in the
            ' target.
            LoadAllFieldsInSourceList()
        ElseIf tt = TableType.Contact Then
            LoadAllFieldsAndContactSpecialFieldsInSourceList()
        Else
            ' Other new forms start from the named table, or from the main type's name when no
            ' table was typed.
            LoadAllCustomTableFieldsInSourceList(If(tableName, cboHiddenFields.MainTypeOfField.ToString()))
        End If
    End Sub

    ''' <summary>
    ''' An edited form's settings of a field put where the field options page keeps them (layout,
    ''' read-only, drop-down and check box, date, time, e-mail, phone, memo, attachment, signature),
    ''' so that saving the form again keeps them.
    ''' </summary>
    Private Sub LoadFieldSettings(ByVal mtf As MultiTableField, ByVal fd As FieldDetailsAndSchema)
        ' Layout data is keyed by display name, and attachment and signature details by the field
        ' itself. These three are kept even for fields without a database descriptor.
        If fd.LayoutData IsNot Nothing Then dicLayoutData(mtf.DisplayName) = fd.LayoutData
        If fd.AttachmentDetails IsNot Nothing Then dicAttachmentDetails(mtf) = fd.AttachmentDetails
        If fd.SignatureDetails IsNot Nothing Then dicSignatureDetails(mtf) = fd.SignatureDetails
        Dim f = TryCast(mtf.FieldDescriptor, DBFieldDescriptor)
        ' The settings below are keyed by database field descriptor, so they are skipped for any
        ' field that has none.
        If f Is Nothing Then Exit Sub
        If fd.Disabled Then disabledFields.Add(f.Name)
        If fd.YearSpan IsNot Nothing Then dicYearSpans(f) = fd.YearSpan
        If fd.TimeDetails IsNot Nothing Then dicTimeDetails(f) = fd.TimeDetails
        If fd.EmailSecondLabel <> String.Empty Then dicEmailSecondLabel(f) = fd.EmailSecondLabel
        If fd.PhoneDetails IsNot Nothing Then dicPhoneDetails(f) = fd.PhoneDetails
        If fd.MemoRowCount > 0 Then dicMemoRowCount(f) = fd.MemoRowCount
        ' Drop-down settings were saved as the field's kind and its items ("Description^Value" when descriptions show).
        If fd.IndividualItemsDetails IsNot Nothing OrElse fd.FieldType = TypeOfField.DropdownDoNotShowList Then
            ' The third argument is True when the saved items contain "^". For example, "Red^1"
            ' gives True.
            dicDD(f) = New DropdownDetails(fd.FieldType, fd.DisplayAsRadioButtons, If(fd.DropdownItems, "").Contains("^")) With {
                .DoNotSortDropdownItemsWhenDescriptions = fd.DoNotSortDropdownItemsWhenDescriptions, .IndividualItemsDetails = If(fd.IndividualItemsDetails, New InvididualItemsDetails)}
        End If
    End Sub

#Region "Saving"

    Private Function GetEntityType() As TableType
        If rbContact.Checked Then Return TableType.Contact
        If rbCompany.Checked Then Return TableType.Company
        If rbGroup.Checked Then Return TableType.Group
        If rbOpportunity.Checked Then Return TableType.Opportunity
        ' With no main record type checked, the combo text decides. Any text that is not one of
        ' the built-in names is taken as a custom table.
        Select Case cboOtherTables.Text
            Case NOTE : Return TableType.Note
            Case HISTORY : Return TableType.History
            Case ACTIVITY : Return TableType.Activity
            ' Opportunity chosen from the other-tables combo is stored under tOther_custom_tables,
            ' not under Opportunity.
            Case OPPORTUNITY : Return TableType.tOther_custom_tables
            Case Else : Return TableType.CustomTable
        End Select
    End Function

    Private Sub btnSaveClose_Click(sender As Object, e As EventArgs) Handles btnSaveClose.Click
        If SaveForm() Then
            ' The import settings question is asked only after the first save of a new form.
            If returnedForm IsNot Nothing AndAlso _currentForm Is Nothing Then
                returnedDoYouWantToOpenImportSettings = MessageBox.Show("The form has been created. Do you want to edit its import settings now?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
            End If
            ' Setting DialogResult closes the modal dialog with OK.
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        If SaveForm() Then
            ' Once applied, the saved form becomes the current one, so the next save updates it
            ' instead of adding another. The name and the type are locked.
            _currentForm = returnedForm
            txtName.Enabled = False
            gbType.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the form on the server: a new one is added to the account, an edited one updated, with
    ''' its fields as the field options page left them, its texts, consents, next page, parent table
    ''' and credentials.
    ''' </summary>
    Private Function SaveForm() As Boolean
        dg.EndEdit()
        ' The grid is read into tempFormItems only when saving from the options page. On later
        ' pages the copy made when leaving it is used.
        If tcWizard.SelectedTab Is P4_FieldOptions Then SaveTempFieldInfo()
        If tempFormItems.Count = 0 Then
            MessageBox.Show("You need to select at least one field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' An edited form is changed in place, so properties this dialog does not set keep their
        ' values.
        Dim af As AutoFormV2 = If(_currentForm, New AutoFormV2())
        af.Name = txtName.Text.Trim
        af.APIKey = Plugin.CustomerUser.APIKey
        af.DatabaseName = Plugin.CoreDatabaseName
        ' The entity type is stored as the integer value written as text.
        af.EntityTypeID = CInt(GetEntityType()).ToString
        af.isPrivateAccess = rbPrivateAccess.Checked
        af.FieldDetailsAndSchemas = New List(Of FieldDetailsAndSchema)(tempFormItems)
        ' Form data missing from a form gets a new object with a column span of 6. Existing data
        ' keeps its span.
        If af.Data Is Nothing Then af.Data = New AutoFormDataV2 With {.FormColumnSpan = 6}
        af.Data.Title = txtTitle.Text
        af.Data.IntroductoryText = txtIntroduction.Text
        af.Data.ConsentText = txtConsent.Text
        af.Data.ConsentText2 = txtConsent2.Text
        af.Data.ConsentText3 = txtConsent3.Text
        af.Data.ThankYouMessage = txtThankYouMessage.Text
        af.Data.SubmitButtonText = txtSubmitText.Text
        af.Data.ReturnUrl = txtReturnURL.Text
        af.Data.ReturnUrlDescription = txtReturnURLDescription.Text
        af.Data.ReturnUrlTarget = temporaryReturnUrlTarget
        af.ReturnURLSettings = returnURLSettings
        If IsCustomTableForm() Then
            ' An existing custom-table setup is reused, with its parent table, table name and
            ' reference field set from the wizard.
            Dim info = If(af.CustomTableInfo, New FormCustomTableInfo())
            info.MainTable = CInt(GetParentTableType()).ToString
            info.CustomTableName = cboOtherTables.Text
            Dim refField = TryCast(cboReferenceField.SelectedItem, DBFieldDescriptor)
            If refField IsNot Nothing Then
                ' The reference field is always saved as a mandatory text field. A blank label
                ' falls back to the field's display name.
                info.MainTableReferenceFieldSchema = New FieldDetailsAndSchema With {.RealName = refField.Name, .DisplayName = refField.DisplayName, .Label = If(txtLabelRefField.Text <> String.Empty, txtLabelRefField.Text, refField.DisplayName), .FieldType = TypeOfField.Text, .Mandatory = True}
            End If
            af.CustomTableInfo = info
        End If
        If temporaryCredentials IsNot Nothing Then af.UseCredentialFrom = temporaryCredentials.UseCredentialFrom

        Dim saved As AutoFormV2 = Nothing
        Try
            ' A new form is added to the customer's account, and an existing one is updated.
            saved = If(_currentForm Is Nothing, Plugin.ServiceClient.AddFormV2(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, af), Plugin.ServiceClient.UpdateFormV2(af))
            ' Credentials are sent only for private forms, each stamped with the saved form's ID,
            ' which a new form first gets from this call.
            If saved IsNot Nothing AndAlso temporaryCredentials?.CredentialList IsNot Nothing AndAlso rbPrivateAccess.Checked Then
                For Each c In temporaryCredentials.CredentialList
                    c.FormID = saved.ID
                Next
                Plugin.ServiceClient.UpdateCredentials(temporaryCredentials.CredentialList)
            End If
        Catch ex As Exception
            ' When the add or update call throws, saved stays Nothing and the error message below
            ' is shown.
            Plugin.TreatConnectionIssues(ex)
        End Try
        If saved Is Nothing Then
            MessageBox.Show("An error occurred: unable to save the form on the Automatic Web Forms server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' The saved copy from the server is what the caller receives, and isDirty reports that
        ' something changed.
        returnedForm = saved
        isDirty = True
        Return True
    End Function

#End Region

End Class
