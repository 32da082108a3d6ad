' Manages the field-picking part of the form editor. Fields held in the hidden combo
' cboHiddenFields are spread into the sltFields source and target lists; depending on the table
' being edited, some fields go straight into the target, and displayNamesAlreadyAdded remembers
' their display names so they are kept out of the source. AddItemToTarget and AddItemToSource
' judge duplicates by DisplayName, except for repeatable fields, whose numbered copies are pushed
' into the source directly so one field can be placed several times. The grid dg holds per-field
' options, and the remaining handlers open editors for the introduction, thank-you and consent
' texts.
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Act.Framework.ComponentModel
Imports DevComponents.DotNetBar

Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Puts a fresh copy of every repeatable field from cboHiddenFields into the source list,
    ''' selecting those whose Name appears in fieldsToSelect; with a null list nothing is selected.
    ''' The For Each casts every hidden item to MultiTableField.
    ''' </summary>
    Private Sub AddMultipleAdditionItemsToSource(ByVal fieldsToSelect As List(Of String))

        Dim allFieldsThatCanBeaddedMultipleTimes As New List(Of MultiTableField)

        'first, select all fields that can be added multiple times
        For Each singleField As MultiTableField In cboHiddenFields.Items

            If singleField.CanBeaddedMultipleTimes Then allFieldsThatCanBeaddedMultipleTimes.Add(singleField)

        Next

        'now, add these fields to the source
        For Each singleField As MultiTableField In allFieldsThatCanBeaddedMultipleTimes

            ' Reset for each field so that only names found in fieldsToSelect end up selected.
            Dim toSelect As Boolean = False

            'first select all fields that are currently in the target selected
            If fieldsToSelect IsNot Nothing AndAlso fieldsToSelect.Contains(singleField.Name) Then

                toSelect = True

            End If

            'then add it to the source
            AddMultipleAdditionItemToSource(singleField, toSelect)

        Next

    End Sub

    ''' <summary>
    ''' Builds a new MultiTableField rather than reusing the one passed in, so the copy can carry
    ''' its own index suffix while the original stays where it is.
    ''' </summary>
    Private Sub AddMultipleAdditionItemToSource(ByVal field As MultiTableField, ByVal selected As Boolean)
        ' The index comes from what is already in the target list, so the copy gets the next free
        ' number for that field name.
        Dim idx As String = GetMultipleAdditionItemIndex(field)
        Dim fieldCopy As MultiTableField = Nothing
        ' Fields with a database descriptor are rebuilt from it; the others are rebuilt from their
        ' friendly column name.
        If field.FieldDescriptor IsNot Nothing Then
            fieldCopy = New MultiTableField(field.FieldDescriptor, field.TableType, idx)
        Else
            fieldCopy = New MultiTableField(field.FriendlyColumnName, field.TableType, True, idx)
        End If
        ' Set on the copy so that it is treated as repeatable again when it, in turn, is moved to
        ' the target.
        fieldCopy.CanBeaddedMultipleTimes = True
        ' Added straight to lstSource.Items, bypassing the DisplayName duplicate check in
        ' AddItemToSource, because repeated copies of one field must be able to coexist.
        Dim res As Integer = sltFields.lstSource.Items.Add(fieldCopy)
        If selected Then sltFields.lstSource.SelectedIndex = res
    End Sub

    ''' <summary>
    ''' Returns the index suffix for the next copy of a field, or Nothing when the field is not yet
    ''' in the target. Target entries with an empty Index count as "0". Example: the target holds
    ''' the field with Index "" and with Index "2", giving existing = {"0","2"}; "0" is present, the
    ''' loop finds "2" taken and returns "3".
    ''' </summary>
    Private Function GetMultipleAdditionItemIndex(ByVal field As MultiTableField) As String
        Dim res As String = Nothing
        Dim existing As New List(Of String)
        'let's first loop through all fields already in the target and put their indexes in a list
        For Each singleMulField As MultiTableField In sltFields.lstTarget.Items

            If singleMulField.Name = field.Name Then

                If singleMulField.Index = "" Then

                    existing.Add("0")

                Else
                    existing.Add(singleMulField.Index)
                End If

            End If

        Next

        'then find the first available index
        If existing.Count > 0 AndAlso existing.Contains("0") Then

            Dim available As String = Nothing
            ' Starts at 2, so "1" is never handed out. If every value from 2 to 1000 is taken, res
            ' stays Nothing.
            For i As Integer = 2 To 1000

                If Not existing.Contains(CStr(i)) Then

                    'we found an available value
                    res = CStr(i)
                    Exit For

                End If

            Next

        Else

            'letting the field index empty will naturally create an index

        End If

        Return res

    End Function

    ''' <summary>
    ''' Runs after items land in the target list. It first checks the whole batch for attachment and
    ''' signature fields, then puts back into the source a copy of each repeatable field so it can
    ''' be added again.
    ''' </summary>
    Private Sub sltFields_AddButton_Click(ByVal sender As Object, ByVal item() As Object) Handles sltFields.TargetList_ItemAdded
        ' Marks the field list as changed whatever happens below, including when an item is taken
        ' back out.
        Me.fieldListDirty = True
        Dim idx As Integer
        For Each mulField As MultiTableField In item
            'we're going to show warning if the user adds a ATTACHMENT without a proper account, but let it slide of he goes back and forth
            If mulField.FriendlyColumnName = Plugin.ATTACHMENT Then

                ' Any account type other than Pro gets the attachment field taken back out of the
                ' target.
                If Plugin.CustomerUserStatus.AccountType <> CustomerStatus.TypeOfPaidAccount.Pro Then

                    MessageBox.Show("Attachments are only available with a subscription to our Pro Plan.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    ' Removes only the first attachment entry found; Exit For right after RemoveAt
                    ' means the loop never carries on over the shortened list.
                    For counter As Integer = 0 To sltFields.lstTarget.Items.Count - 1

                        If CType(sltFields.lstTarget.Items(counter), MultiTableField).FriendlyColumnName = Plugin.ATTACHMENT Then

                            sltFields.lstTarget.Items.RemoveAt(counter)
                            Exit For

                        End If
                    Next

                    ' Leaves the handler entirely, so repeatable fields added in the same batch
                    ' get no replacement copy in the source.
                    Exit Sub
                End If

            ElseIf mulField.FriendlyColumnName = Plugin.SIGNATURE Then

                ' Same account check and removal as for attachments, applied to the signature
                ' field.
                If Plugin.CustomerUserStatus.AccountType <> CustomerStatus.TypeOfPaidAccount.Pro Then

                    MessageBox.Show("Signatures are only available with a subscription to our Pro Plan.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    For idx = 0 To sltFields.lstTarget.Items.Count - 1

                        If CType(sltFields.lstTarget.Items(idx), MultiTableField).FriendlyColumnName = Plugin.SIGNATURE Then

                            sltFields.lstTarget.Items.RemoveAt(idx)
                            Exit For

                        End If
                    Next

                    Exit Sub

                End If

            End If

        Next

        'now that we're done checking for ATTACHMENTS and SIGNATURES, we can check for multi addition fields
        For Each mulField As MultiTableField In item

            ' The copy's index is worked out from the target, which now also contains the item
            ' just added.
            If mulField.CanBeaddedMultipleTimes Then

                'add the item again to the source
                AddMultipleAdditionItemToSource(mulField, False)

            End If

        Next

    End Sub


    ''' <summary>
    ''' Edits the introduction in frmEditLabel2, handing it the current field names; the text box is
    ''' replaced only when the editor closes with OK.
    ''' </summary>
    Private Sub btnHTMLIntro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTMLIntro.Click
        Dim f As New frmEditLabel2(txtIntroduction.Text, "Edit Form Introductory Text", GetFieldList)
        If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtIntroduction.Text = f.ReturnedText
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the introduction editor, for the thank-you message.
    ''' </summary>
    Private Sub btnHTMLThankYou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTMLThankYou.Click
        Dim f As New frmEditLabel2(txtThankYouMessage.Text, "Edit Thank You Message", GetFieldList)
        If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtThankYouMessage.Text = f.ReturnedText
        End If
    End Sub

    ''' <summary>
    ''' Collects the DisplayName of each MultiTableField in the target list, in list order, and adds
    ''' the ticket number's target field when the current form has ticket number settings.
    ''' </summary>
    Private Function GetFieldList() As List(Of String)

        Dim fieldsList As New List(Of String)
        For i As Integer = 0 To sltFields.lstTarget.Items.Count - 1

            If TypeOf sltFields.lstTarget.Items(i) Is MultiTableField Then fieldsList.Add(CType(sltFields.lstTarget.Items(i), MultiTableField).DisplayName)

        Next
        'add the ticket number to the list of fields available
        If _currentForm IsNot Nothing AndAlso _currentForm.TicketNumberSettings IsNot Nothing Then

            ' Any failure reading the ticket number's target field is swallowed, so that name is
            ' simply left out.
            Try
                fieldsList.Add(_currentForm.TicketNumberSettings.Data.TargetField.DisplayName)
            Catch ex As Exception
            End Try

        End If

        Return fieldsList

    End Function

    ''' <summary>
    ''' Maps a field to a form field type. Without a pick list it is plain Text. With one, the data
    ''' type picks the family and the limit-to-list and multi-select settings pick the variant.
    ''' Example: a Numeric field whose pick list is limited to the list gives
    ''' DropdownLimitedToList_Numeric. Multi-select is only considered for types other than Decimal,
    ''' Currency and Numeric.
    ''' </summary>
    Private Function GetDropdownListType(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal tt As ACTFunctions.TableType) As AutoForms.TypeOfField

        Dim pl As Act.Framework.PickLists.PickList = Plugin.ACTAPPL.ActFramework.PickLists.GetPickList(f)

        If pl IsNot Nothing Then

            ' Decimal and Currency share the decimal dropdown types.
            If f.ACTFieldType = Act.Framework.Database.FieldDataType.Decimal OrElse f.ACTFieldType = Act.Framework.Database.FieldDataType.Currency Then

                If FieldManager.isLimitToList(f, tt) Then
                    Return AutoForms.TypeOfField.DropdownLimitedToList_Decimal
                Else
                    Return AutoForms.TypeOfField.Dropdown_Decimal
                End If

            ElseIf f.ACTFieldType = Act.Framework.Database.FieldDataType.Numeric Then

                If FieldManager.isLimitToList(f, tt) Then
                    Return AutoForms.TypeOfField.DropdownLimitedToList_Numeric
                Else
                    Return AutoForms.TypeOfField.Dropdown_Numeric
                End If

            Else

                If FieldManager.isLimitToList(f, tt) Then

                    If FieldManager.isMultiSelect(f, tt) Then
                        Return AutoForms.TypeOfField.MultiselectDropdownLimitedToList
                    Else
                        Return AutoForms.TypeOfField.DropdownLimitedToList_Text

                    End If

                Else

                    If FieldManager.isMultiSelect(f, tt) Then
                        Return AutoForms.TypeOfField.MultiselectDropdown
                    Else
                        Return AutoForms.TypeOfField.Dropdown_Text

                    End If

                End If

            End If

        Else

            'no picklist = text field
            Return AutoForms.TypeOfField.Text

        End If

    End Function

#Region "Form Load/Display functions"

    ''' <summary>
    ''' Turns off whichever control raised the event, so whatever event it is wired to switches that
    ''' control back off.
    ''' </summary>
    Private Sub Block_Enabled(ByVal sender As System.Object, ByVal e As System.EventArgs)
        sender.Enabled = False
    End Sub

    ''' <summary>
    ''' The credentials button can be used only while private access is selected.
    ''' </summary>
    Private Sub rbPrivateAccess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPrivateAccess.CheckedChanged
        btnCredentials.Enabled = rbPrivateAccess.Checked
    End Sub

    ''' <summary>
    ''' Places first name, last name and business email directly in the target, then moves every
    ''' other hidden field into the source. A lookup that throws leaves that field out without an
    ''' error.
    ''' </summary>
    Private Sub LoadAllFieldsAndContactSpecialFieldsInSourceList()

        Dim firstNameField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
        Dim lastNameField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

        Try
            firstNameField = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(Plugin.FIRSTNAME_REALFIELDNAME)
        Catch ex As Exception

        End Try
        Try
            lastNameField = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(Plugin.LASTNAME_REALFIELDNAME)
        Catch ex As Exception

        End Try

        If firstNameField IsNot Nothing Then

            Dim f As New MultiTableField(firstNameField, ACTFunctions.TableType.Contact, Nothing)
            ' The display name is recorded only if the field was actually added, which keeps the
            ' source filter below in step with the target.
            If AddItemToTarget(f) Then displayNamesAlreadyAdded.Add(f.DisplayName)
        End If

        If lastNameField IsNot Nothing Then

            Dim f As New MultiTableField(lastNameField, ACTFunctions.TableType.Contact, Nothing)
            If AddItemToTarget(f) Then displayNamesAlreadyAdded.Add(f.DisplayName)

        End If

        Dim businessEmailField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
        Try
            businessEmailField = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.BUSINESS_EMAIL")
        Catch ex As Exception
        End Try
        If businessEmailField IsNot Nothing Then
            Dim f As New MultiTableField(businessEmailField, ACTFunctions.TableType.Contact, Nothing)
            If AddItemToTarget(f) Then displayNamesAlreadyAdded.Add(f.DisplayName)
        End If

        For counter As Integer = 0 To cboHiddenFields.Items.Count - 1

            ' Non-MultiTableField items always pass the filter; MultiTableField items are skipped
            ' when their display name was placed in the target above.
            If Not TypeOf cboHiddenFields.Items(counter) Is MultiTableField OrElse
                (TypeOf cboHiddenFields.Items(counter) Is MultiTableField AndAlso
                Not displayNamesAlreadyAdded.Contains(DirectCast(cboHiddenFields.Items(counter), MultiTableField).DisplayName)) Then

                AddItemToSource(cboHiddenFields.Items(counter))

            End If

        Next

    End Sub

    ''' <summary>
    ''' Picks the fields that start in the target according to the table name, then fills the source
    ''' with the rest of the hidden fields. Any other name falls back to putting every hidden field
    ''' in the source.
    ''' </summary>
    Private Sub LoadAllCustomTableFieldsInSourceList(ByVal tableName As String)

        Dim activityType As MultiTableField
        Dim activityDate As MultiTableField
        Dim activityTime As MultiTableField
        Dim activityAlarm As MultiTableField

        Select Case tableName
            Case ACTIVITY
                activityType = New MultiTableField(Plugin.ACTIVITY_TYPE, ACTFunctions.TableType.Activity, False, Nothing)
                activityDate = New MultiTableField(Plugin.ACTIVITY_DATE, ACTFunctions.TableType.Activity, False, Nothing)
                activityTime = New MultiTableField(Plugin.ACTIVITY_TIME, ACTFunctions.TableType.Activity, False, Nothing)
                activityAlarm = New MultiTableField(Plugin.ACTIVITY_ALARM, ACTFunctions.TableType.Activity, False, Nothing)

                AddItemToTarget(activityType)
                AddItemToTarget(activityDate)
                AddItemToTarget(activityTime)
                AddItemToTarget(activityAlarm)
                ' The display names are recorded whether or not AddItemToTarget actually added the
                ' field.
                displayNamesAlreadyAdded.Add(activityType.DisplayName)
                displayNamesAlreadyAdded.Add(activityDate.DisplayName)
                displayNamesAlreadyAdded.Add(activityTime.DisplayName)
                displayNamesAlreadyAdded.Add(activityAlarm.DisplayName)

                For counter As Integer = 0 To cboHiddenFields.Items.Count - 1

                    ' This filter skips only String entries equal to the date, time or alarm
                    ' names; MultiTableField entries all pass, and AddItemToSource checks only the
                    ' source list for duplicates.
                    If Not ((TypeOf cboHiddenFields.Items(counter) Is String) AndAlso (cboHiddenFields.Items(counter) = Plugin.ACTIVITY_DATE Or
                                                                                     cboHiddenFields.Items(counter) = Plugin.ACTIVITY_TIME Or
                                                                                       cboHiddenFields.Items(counter) = Plugin.ACTIVITY_ALARM)) Then

                        AddItemToSource(cboHiddenFields.Items(counter))

                    End If
                Next

            ' The Regarding and HistoryType fields, when their descriptors can be found, start in
            ' the target.
            Case HISTORY

                Dim historyField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                Dim historyField2 As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

                Try
                    historyField = Plugin.ACTAPPL.ActFramework.Histories.GetFieldDescriptor("Regarding")
                Catch ex As Exception

                End Try
                If historyField IsNot Nothing Then

                    Dim f As New MultiTableField(historyField, ACTFunctions.TableType.History, Nothing)
                    AddItemToTarget(f)
                    displayNamesAlreadyAdded.Add(f.DisplayName)

                End If

                Try
                    historyField2 = Plugin.ACTAPPL.ActFramework.Histories.GetFieldDescriptor("HistoryType")
                Catch ex As Exception

                End Try
                If historyField2 IsNot Nothing Then

                    Dim f2 As New MultiTableField(historyField2, ACTFunctions.TableType.History, Nothing)
                    AddItemToTarget(f2)
                    displayNamesAlreadyAdded.Add(f2.DisplayName)

                End If

                For counter As Integer = 0 To cboHiddenFields.Items.Count - 1

                    If Not TypeOf cboHiddenFields.Items(counter) Is MultiTableField OrElse
                    (TypeOf cboHiddenFields.Items(counter) Is MultiTableField AndAlso
                    Not displayNamesAlreadyAdded.Contains(DirectCast(cboHiddenFields.Items(counter), MultiTableField).DisplayName)) Then

                        AddItemToSource(cboHiddenFields.Items(counter))

                    End If

                Next

            ' The note text field, when found, starts in the target.
            Case NOTE

                Dim noteField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

                Try
                    noteField = Plugin.ACTAPPL.ActFramework.Notes.GetFieldDescriptor("NoteText")
                Catch ex As Exception

                End Try
                If noteField IsNot Nothing Then

                    Dim f As New MultiTableField(noteField, ACTFunctions.TableType.Note, Nothing)
                    AddItemToTarget(f)
                    displayNamesAlreadyAdded.Add(f.DisplayName)

                End If

                For counter As Integer = 0 To cboHiddenFields.Items.Count - 1

                    If Not TypeOf cboHiddenFields.Items(counter) Is MultiTableField OrElse
                    (TypeOf cboHiddenFields.Items(counter) Is MultiTableField AndAlso
                    Not displayNamesAlreadyAdded.Contains(DirectCast(cboHiddenFields.Items(counter), MultiTableField).DisplayName)) Then

                        AddItemToSource(cboHiddenFields.Items(counter))

                    End If

                Next

            Case Else
                'bizarrely, there are roleNames that return tableTypes equivalent to customTables et there are roleName that just don't!

                LoadAllFieldsInSourceList()

        End Select

    End Sub

    ''' <summary>
    ''' Offers every hidden field in the source, subject only to the DisplayName duplicate check.
    ''' </summary>
    Private Sub LoadAllFieldsInSourceList()

        For counter As Integer = 0 To cboHiddenFields.Items.Count - 1

            AddItemToSource(cboHiddenFields.Items(counter))

        Next

    End Sub

    ''' <summary>
    ''' Copies the row's Mandatory, Label, Hidden and DefaultValue cells into fItem, looking columns
    ''' up by name so column order does not matter.
    ''' </summary>
    Private Sub GetGridParameters(ByVal fItem As AutoForms.FieldDetailsAndSchema, ByVal rowIndex As Integer)

        ' Mandatory goes through its string form, so a cell value of True or "True" both yield
        ' True.
        fItem.Mandatory = CBool(dg.Item(dg.Columns("Mandatory").Index, rowIndex).Value.ToString)
        fItem.Label = dg.Item(dg.Columns("Label").Index, rowIndex).Value.ToString()

        fItem.Hidden = CBool(dg.Item(dg.Columns("Hidden").Index, rowIndex).Value)

        fItem.DefaultValue = dg.Item(dg.Columns("DefaultValue").Index, rowIndex).Value.ToString()
    End Sub

    Private Function CheckOtherTablesFieldRequirements(tableName As String) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Makes grid combo cells editable so a user can type a value that is not in the list.
    ''' </summary>
    Private Sub dg_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dg.EditingControlShowing

        If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then

            Dim cbo As DataGridViewComboBoxEditingControl = CType(e.Control, DataGridViewComboBoxEditingControl)
            cbo.DropDownStyle = ComboBoxStyle.DropDown

            ' The grid reuses its editing control from cell to cell, so removing the handler
            ' before adding it keeps Validating from firing more than once per edit.
            RemoveHandler cbo.Validating, AddressOf cboDefaultValue_Validating
            AddHandler cbo.Validating, AddressOf cboDefaultValue_Validating

        End If

    End Sub

    ''' <summary>
    ''' When typed text is not among the combo's items, it is added to both the editing control and
    ''' the cell's own Items before being set as the cell value, since a combo cell rejects values
    ''' missing from its Items. Example: items "A" and "B", typed "Other": IndexOf returns -1,
    ''' "Other" is appended to both lists and becomes the cell value.
    ''' </summary>
    Private Sub cboDefaultValue_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Dim cbo As DataGridViewComboBoxEditingControl = CType(sender, DataGridViewComboBoxEditingControl)
        Dim cell As DataGridViewComboBoxCell = CType(dg.CurrentCell, DataGridViewComboBoxCell)
        Dim newValue As String = cbo.Text

        If cbo.Items.IndexOf(newValue) = -1 Then
            Dim idx As Integer = cbo.Items.Add(newValue)
            cell.Items.Add(newValue)
            cell.Value = newValue
            dg.CurrentCell.Value = newValue
            ' Moves the editing control's selection onto the newly added entry so it shows the
            ' typed value.
            For i As Integer = 0 To cbo.Items.Count - 1
                If cbo.Items(i) = newValue Then
                    cbo.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fields with an empty friendly column name are never stored in the hidden combo, so they can
    ''' never reach either list.
    ''' </summary>
    Private Sub AddItemToHiddenCombo(ByVal field As MultiTableField)

        If field.FriendlyColumnName <> String.Empty Then

            cboHiddenFields.Items.Add(field)

        End If

    End Sub

    ''' <summary>
    ''' Adds the field to the target unless one with the same DisplayName is already there; the
    ''' return value tells callers whether to record the name.
    ''' </summary>
    Private Function AddItemToTarget(ByVal field As MultiTableField) As Boolean

        If Not isFieldAlreadyThere(sltFields.lstTarget, field) Then

            sltFields.AddToTarget(field)
            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Source-list counterpart of AddItemToTarget, with the same DisplayName check and return
    ''' value.
    ''' </summary>
    Private Function AddItemToSource(ByVal field As MultiTableField) As Boolean

        If Not isFieldAlreadyThere(sltFields.lstSource, field) Then

            sltFields.AddToSource(field)
            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Linear scan comparing DisplayName only, so two different objects with the same display name
    ''' count as the same field. Every item in the list is cast to MultiTableField.
    ''' </summary>
    Private Function isFieldAlreadyThere(ByVal lst As ListBox, ByVal field As MultiTableField) As Boolean

        isFieldAlreadyThere = False
        For Each itm As MultiTableField In lst.Items

            If itm.DisplayName = field.DisplayName Then
                isFieldAlreadyThere = True
                Exit For

            End If

        Next

    End Function

    ''' <summary>
    ''' Takes the first hidden field whose descriptor is the full-name field out of the hidden
    ''' combo, then looks up the first and last name descriptors. A lookup that throws leaves the
    ''' caller's variable at the value it passed in.
    ''' </summary>
    Private Sub InitializeFirstNameAndLastNameFields(ByRef firstNameField As Act.Framework.ComponentModel.DBFieldDescriptor, ByRef lastNameField As Act.Framework.ComponentModel.DBFieldDescriptor)

        For Each fld As MultiTableField In cboHiddenFields.Items

            If fld.FieldDescriptor IsNot Nothing Then

                If fld.FieldDescriptor.Name = Plugin.FULLNAME_REALFIELDNAME Then
                    ' Exit For right after Remove means the loop never continues over the changed
                    ' collection.
                    cboHiddenFields.Items.Remove(fld)
                    Exit For
                End If

            End If

        Next

        Try
            firstNameField = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(Plugin.FIRSTNAME_REALFIELDNAME)
        Catch ex As Exception

        End Try
        Try
            lastNameField = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(Plugin.LASTNAME_REALFIELDNAME)
        Catch ex As Exception

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Gives every field detail of the current form a table-qualified DisplayName. Names that
    ''' already carry a table part are left as they are, so running this again changes nothing.
    ''' _currentForm must be set.
    ''' </summary>
    Private Sub UpdateFieldDetailsAndSchemaToMultiTableFormat()

        Dim tableName As String = Nothing
        Select Case CType(_currentForm.EntityTypeID, ACTFunctions.TableType)
            Case ACTFunctions.TableType.CustomTable
                tableName = _currentForm.CustomTableInfo.CustomTableName
            Case ACTFunctions.TableType.Opportunity
                tableName = OPPORTUNITY
            Case Else
                ' Other entity types use the enum member name. Example: an EntityTypeID that maps
                ' to TableType.Contact gives the table name "Contact".
                tableName = CType(_currentForm.EntityTypeID, ACTFunctions.TableType).ToString
        End Select
        For counter As Integer = 0 To _currentForm.FieldDetailsAndSchemas.Count - 1

            Dim fd As FieldDetailsAndSchema = _currentForm.FieldDetailsAndSchemas(counter)
            If fd IsNot Nothing Then

                Dim currentTableName As String = MultiTableField.GetTableNameFromDisplayName(fd.DisplayName)
                If currentTableName = String.Empty Then
                    ' Rebuilds the name with the form's own table and an empty index.
                    fd.DisplayName = MultiTableField.GetDisplayNameSyntax(tableName, fd.DisplayName, "")
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Checks the first secondary-record entry whose text matches the table name, ignoring case.
    ''' Plain strings are compared directly and custom tables by their DisplayName. No match leaves
    ''' every entry as it was.
    ''' </summary>
    Private Sub SelectTableInSecondaryList(ByVal tableName As String)

        For counter As Integer = 0 To lstSecondaryRecords.Items.Count - 1

            Dim ti As Object = lstSecondaryRecords.Items(counter)
            If TypeOf ti Is String AndAlso ti.ToString.ToLower = tableName.ToLower Then
                lstSecondaryRecords.SetItemChecked(counter, True)
                Exit For
            ElseIf TypeOf ti Is CustomTable AndAlso tableName.ToLower = DirectCast(ti, CustomTable).DisplayName.ToLower Then
                lstSecondaryRecords.SetItemChecked(counter, True)
                Exit For
            End If
        Next

    End Sub


    ''' <summary>
    ''' this is to workaround a weird event on the dataGrid
    ''' when clicking on the comboBox, the datagrid threw an event I can't see
    ''' causing it to lose focus. So I grabbed on any control in the form and added a blank event on them
    ''' This is not the ideal way but it does work like a charm!
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub P4_FieldOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P4_FieldOptions.Click
        dg.EndEdit()
    End Sub

    ''' <summary>
    ''' Named Enter but wired to Click; like the handlers around it, it only commits the grid's
    ''' pending edit.
    ''' </summary>
    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Click
        dg.EndEdit()
    End Sub

    Private Sub lbDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbDesc.Click
        dg.EndEdit()
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Click
        dg.EndEdit()
    End Sub

    ''' <summary>
    ''' Cleared on every mouse press, so the following MouseUp commits the edit unless
    ''' skipCellMouseUp is set to True in between.
    ''' </summary>
    Private Sub dg_MouseDown(sender As Object, e As MouseEventArgs) Handles dg.MouseDown
        skipCellMouseUp = False
    End Sub


    Private Sub dg_MouseUp(sender As Object, e As MouseEventArgs) Handles dg.MouseUp
        'because of weird windows behavior, we need to do this to unfocus the cell
        If Not skipCellMouseUp Then
            dg.EndEdit()
        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it and hands Cancel back to the
    ''' caller.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub


    ''' <summary>
    ''' Handles the consent button. frmHTMLEditor gets no field list, unlike the introduction and
    ''' thank-you editors. The text is replaced only on OK.
    ''' </summary>
    Private Sub btnHTMLDisclaimer_Click(sender As Object, e As EventArgs) Handles btnHTMLConsent.Click
        Dim f As New frmHTMLEditor(txtConsent.Text, "Edit 1rd Consent/Condition Text")
        If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtConsent.Text = f.ReturnedText
        End If
    End Sub

    ''' <summary>
    ''' Same as the first consent editor, for the second consent text box.
    ''' </summary>
    Private Sub btnHTMLConsent2_Click(sender As Object, e As EventArgs) Handles btnHTMLConsent2.Click
        Dim f As New frmHTMLEditor(txtConsent2.Text, "Edit 2nd Consent/Condition Text")
        If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtConsent2.Text = f.ReturnedText
        End If
    End Sub

End Class
