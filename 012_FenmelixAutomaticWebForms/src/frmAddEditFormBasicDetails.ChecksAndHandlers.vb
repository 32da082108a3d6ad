' Checks each page of the form-definition wizard, works out which input each chosen field becomes,
' and runs the handlers that open sub-dialogs, keeping their results in the window's shared state
' (dicDD, dicEmailSecondLabel, phoneFieldHideCountry, disabledFields, attachmentDetails,
' temporaryCredentials, returnURLSettings). The Switch_ functions show an error, focus the
' offending control where there is one, and return False when a page is incomplete. Saving turns
' that state and tempFormItems into an AutoForm, sends it with Plugin.ServiceClient, then sends
' the credentials with the saved form's ID. tempFormItems must be filled from the field options
' grid before saving, which btnSaveClose_Click does itself when that page is showing.
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebForms.AutoForms

' The wizard's page checks, field kinds, the handlers of its controls and the saving of the form on
' the server.
Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

#Region "Page checks"

    ''' <summary>
    ''' A name that is empty after trimming is refused; the duplicate check runs only for a new form
    ''' and ignores case, so an edited form keeps its name unchecked.
    ''' </summary>
    Private Function Switch_FromP1() As Boolean
        If txtName.Text.Trim = String.Empty Then
            MessageBox.Show("You need to give the form a name!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Return False
        End If
        If _curForm Is Nothing AndAlso _lstExistingFormNames IsNot Nothing AndAlso _lstExistingFormNames.Any(Function(n) String.Equals(n, txtName.Text.Trim, StringComparison.OrdinalIgnoreCase)) Then
            MessageBox.Show("A form with this name already exists. Please choose another name.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Parent type, reference field and, for the "existing and new" option, a linked form are all
    ''' required.
    ''' </summary>
    Private Function Switch_P2SubEntities_P3Fields() As Boolean
        If GetParentTableType() = TableType.None Then
            MessageBox.Show("You need to select the type of the parent records!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If cboReferenceField.SelectedIndex = -1 Then
            MessageBox.Show("You need to select the field that identifies the parent record!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboReferenceField.Focus()
            Return False
        End If
        If rbForExistingAndNew.Checked AndAlso cboLinkedForm.SelectedItem Is Nothing Then
            MessageBox.Show("You need to select the linked form!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboLinkedForm.Focus()
            Return False
        End If
        ' Stored only after every check passes, so these hold the last accepted choice.
        parentReferenceFieldIndex = cboReferenceField.SelectedIndex
        customTableParentEntityID = GetParentTableType()
        Return True
    End Function

    Private Function Switch_P3Fields_P4FieldOptions() As Boolean
        If sltFields.lstTarget.Items.Count = 0 Then
            MessageBox.Show("You need to select at least one field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' For other tables, the result is left to CheckOtherTablesFieldRequirements, which
        ' receives the table name as shown in the combo.
        If rbOther.Checked Then Return CheckOtherTablesFieldRequirements(cboOtherTables.Text)
        Return True
    End Function

    Private Function Switch_P4FieldOptions_P5TextOptions() As Boolean
        ' Commits a cell still being edited, so a label typed without leaving the cell is kept
        ' when the page changes.
        dg.EndEdit()
        Return True
    End Function

    ''' <summary>
    ''' The form names its inputs after the fields without spaces, slashes and dashes; two fields
    ''' whose names are then equal can't both be on it.
    ''' </summary>
    Private Function PassTestFieldNameConversion() As Boolean
        Dim names As New List(Of String)
        For Each f As FieldDetailsAndSchema In tempFormItems
            ' For example, "First-Name" and "first name" both become "firstname", so the form is
            ' refused.
            Dim n = f.DisplayName.Replace(" ", "").Replace("/", "").Replace("\", "").Replace("-", "").ToLower
            If names.Contains(n) Then Return False
            names.Add(n)
        Next
        Return True
    End Function

#End Region

#Region "Fields"

    ''' <summary>A new contact form starts with the first and last name; the other fields are offered.</summary>
    Private Sub InitializeNewContactFormPickFieldScreen(ByVal firstName As DBFieldDescriptor, ByVal lastName As DBFieldDescriptor)
        ' Missing descriptors are skipped, and each name is recorded in lstCurFieldNames so the
        ' next loop leaves it out of the source list.
        For Each f In {firstName, lastName}
            If f IsNot Nothing Then
                sltFields.AddToTarget(f)
                lstCurFieldNames.Add(f.Name)
            End If
        Next
        For Each item In cboHiddenFields.Items
            ' Items that are not DBFieldDescriptor are always offered.
            If Not (TypeOf item Is DBFieldDescriptor AndAlso lstCurFieldNames.Contains(CType(item, DBFieldDescriptor).Name)) Then
                sltFields.AddToSource(item)
            End If
        Next
    End Sub

    ''' <summary>The kind of record chosen as parent on the sub-entity page (None when none).</summary>
    Private Function GetParentTableType() As TableType
        ' The first checked button wins; None makes Switch_P2SubEntities_P3Fields refuse the page.
        If rbParentContact.Checked Then Return TableType.Contact
        If rbParentCompany.Checked Then Return TableType.Company
        If rbParentGroup.Checked Then Return TableType.Group
        If rbParentOpportunity.Checked Then Return TableType.Opportunity
        Return TableType.None
    End Function

    ''' <summary>
    ''' Fills the reference field list with the parent table's fields and the linked form list with
    ''' the forms of that table, selecting what the edited form holds.
    ''' </summary>
    Private Sub InitializeMainTableReferenceFieldData()
        Dim tt = GetParentTableType()
        ' With no parent chosen, both lists keep their previous contents.
        If tt = TableType.None Then Exit Sub
        cboReferenceField.TypeOfField = tt
        cboReferenceField.Populate2(Plugin.ACTAPPL)
        cboReferenceField.DisplayMember = "DisplayName"

        ' Refilled on every parent change with the forms whose EntityTypeID, compared as a number,
        ' matches the parent type.
        cboLinkedForm.Items.Clear()
        If _lstForms IsNot Nothing Then
            For Each frm As AutoForm In _lstForms
                If CInt(frm.EntityTypeID) = CInt(tt) Then cboLinkedForm.Items.Add(frm)
            Next
        End If

        ' Only an edited form with custom table info restores its choices; the reference field is
        ' matched by name against RealName.
        Dim info = If(_curForm Is Nothing, Nothing, _curForm.CustomTableInfo)
        If info IsNot Nothing Then
            If info.MainTableReferenceFieldSchema IsNot Nothing Then
                For i = 0 To cboReferenceField.Items.Count - 1
                    If TypeOf cboReferenceField.Items(i) Is DBFieldDescriptor AndAlso CType(cboReferenceField.Items(i), DBFieldDescriptor).Name = info.MainTableReferenceFieldSchema.RealName Then cboReferenceField.SelectedIndex = i
                Next
                txtLabelRefField.Text = info.MainTableReferenceFieldSchema.Label
            End If
            ' An empty linked form ID leaves the "existing and new" option unchecked.
            rbForExistingAndNew.Checked = info.LinkedFormID <> String.Empty
            For Each frm As AutoForm In cboLinkedForm.Items
                If frm.ID = info.LinkedFormID Then cboLinkedForm.SelectedItem = frm
            Next
            txtLinkText.Text = info.LinkText
        End If
    End Sub

    ''' <summary>The kind of drop-down a field with a pick list becomes (Text when it has none).</summary>
    Private Function GetDropdownListType(ByVal f As DBFieldDescriptor, ByVal tt As TableType) As TypeOfField
        ' Text here means "no drop-down", and GetFieldType then falls back to the field's data
        ' type.
        If Plugin.ACTAPPL.ActFramework.PickLists.GetPickList(f) Is Nothing Then Return TypeOfField.Text
        Dim limited = FieldManager.isLimitToList(f, tt)
        Select Case f.ACTFieldType
            Case Act.Framework.Database.FieldDataType.Decimal, Act.Framework.Database.FieldDataType.Currency
                Return If(limited, TypeOfField.DropdownLimitedToList_Decimal, TypeOfField.Dropdown_Decimal)
            Case Act.Framework.Database.FieldDataType.Number
                Return If(limited, TypeOfField.DropdownLimitedToList_Numeric, TypeOfField.Dropdown_Numeric)
            Case Else
                ' Only fields that are neither decimal, currency nor number can become
                ' multi-select lists.
                If FieldManager.isMultiSelect(f, tt) Then Return If(limited, TypeOfField.MultiselectDropdownLimitedToList, TypeOfField.MultiselectDropdown)
                Return If(limited, TypeOfField.DropdownLimitedToList_Text, TypeOfField.Dropdown_Text)
        End Select
    End Function

    ''' <summary>The kind of input a field gets on the form, from its type and drop-down settings.</summary>
    Private Function GetFieldType(ByVal f As DBFieldDescriptor) As TypeOfField
        ' A stored drop-down setting wins unless its kind is Checkbox, so a yes/no field keeps
        ' being derived. For example, a currency field with a limited pick list gives
        ' DropdownLimitedToList_Decimal, and without a pick list it gives Decimal.
        If dicDD.ContainsKey(f) AndAlso dicDD(f).FieldType <> TypeOfField.Checkbox Then Return dicDD(f).FieldType
        Dim listType = GetDropdownListType(f, cboHiddenFields.TypeOfField)
        If listType <> TypeOfField.Text Then Return listType
        Select Case f.ACTFieldType
            Case Act.Framework.Database.FieldDataType.EmailAddress : Return TypeOfField.Email
            Case Act.Framework.Database.FieldDataType.URL : Return TypeOfField.URL
            Case Act.Framework.Database.FieldDataType.Memo : Return TypeOfField.Memo
            Case Act.Framework.Database.FieldDataType.Number : Return TypeOfField.Numeric
            Case Act.Framework.Database.FieldDataType.Decimal, Act.Framework.Database.FieldDataType.Currency : Return TypeOfField.Decimal
            Case Act.Framework.Database.FieldDataType.YesNo : Return TypeOfField.Checkbox
            Case Act.Framework.Database.FieldDataType.DateOnly, Act.Framework.Database.FieldDataType.DateTime : Return TypeOfField.Date
            Case Act.Framework.Database.FieldDataType.TimeOnly : Return TypeOfField.Time
            Case Act.Framework.Database.FieldDataType.PhoneNumber : Return TypeOfField.Phone
            Case Else : Return TypeOfField.Text
        End Select
    End Function

    ''' <summary>Keeps the add buttons disabled while the form's fields can't change.</summary>
    Private Sub Block_Enabled(ByVal sender As Object, ByVal e As EventArgs)
        ' Disables whichever control raised the event; the sender must be a Control or the cast
        ' fails.
        CType(sender, Control).Enabled = False
    End Sub

    ''' <summary>The names offered for merging into the introduction and thank-you texts.</summary>
    Private Function GetFieldList() As List(Of String)
        Dim lst As New List(Of String)
        ' Only database fields are offered, in list order; string entries such as attachments are
        ' skipped.
        For Each item In sltFields.lstTarget.Items
            If TypeOf item Is DBFieldDescriptor Then lst.Add(CType(item, DBFieldDescriptor).DisplayName)
        Next
        Return lst
    End Function

    ''' <summary>The field of the grid's current row; Nothing for the add-on's own fields.</summary>
    Private Function CurrentRowField() As DBFieldDescriptor
        If dg.CurrentRow Is Nothing Then Return Nothing
        ' Grid row i is assumed to be target item i, so the grid and the list must stay in the
        ' same order.
        Return TryCast(sltFields.lstTarget.Items(dg.CurrentRow.Index), DBFieldDescriptor)
    End Function

#End Region

#Region "Handlers"

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub rbPrivateAccess_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbPrivateAccess.CheckedChanged
        btnCredentials.Enabled = rbPrivateAccess.Checked
    End Sub

    Private Sub btnCredentials_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCredentials.Click
        ' The temporary copy is passed so that repeated edits build on the last accepted list;
        ' Cancel keeps it, and nothing reaches the server before saving.
        Dim f As New frmCredentials(_curForm, temporaryCredentials)
        If f.ShowDialog() = DialogResult.OK Then temporaryCredentials = f.ReturnedCredentials
    End Sub

    Private Sub rbParent_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbParentContact.CheckedChanged, rbParentCompany.CheckedChanged, rbParentGroup.CheckedChanged, rbParentOpportunity.CheckedChanged
        ' CheckedChanged fires for the unchecked button too, so only the newly checked one
        ' refills, and only once the page has been initialized.
        If CType(sender, RadioButton).Checked AndAlso p2SubEntityInitialized Then InitializeMainTableReferenceFieldData()
    End Sub

    Private Sub rbLinkedForm_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbForExistingAndNew.CheckedChanged, rbOnlyForExisting.CheckedChanged
        lbLinkedForm.Enabled = rbForExistingAndNew.Checked
        cboLinkedForm.Enabled = rbForExistingAndNew.Checked
        txtLinkText.Enabled = rbForExistingAndNew.Checked
    End Sub

    Private Sub btnHTMLIntro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHTMLIntro.Click
        ' Merge names come from the fields chosen so far.
        Dim f As New frmEditLabel2(txtIntroduction.Text, "Edit Form Introductory Text", GetFieldList())
        If f.ShowDialog() = DialogResult.OK Then txtIntroduction.Text = f.ReturnedText
    End Sub

    Private Sub btnHTMLThankYou_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHTMLThankYou.Click
        Dim f As New frmEditLabel2(txtThankYouMessage.Text, "Edit Thank You Message", GetFieldList())
        If f.ShowDialog() = DialogResult.OK Then txtThankYouMessage.Text = f.ReturnedText
    End Sub

    Private Sub txtIntroduction_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtIntroduction.MouseDoubleClick
        btnHTMLIntro_Click(sender, e)
    End Sub

    Private Sub txtThankYouMessage_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txtThankYouMessage.DoubleClick
        btnHTMLThankYou_Click(sender, e)
    End Sub

    Private Sub txtReturnURL_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtReturnURL.TextChanged
        ' Next page options need a return URL.
        btnURLOptions.Enabled = txtReturnURL.Text <> String.Empty
    End Sub

    Private Sub btnURLOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnURLOptions.Click
        Dim fields = sltFields.lstTarget.Items.OfType(Of DBFieldDescriptor)().ToList()
        Dim f As New frmNextPageOptions(fields, returnURLSettings, temporaryReturnUrlTarget)
        If f.ShowDialog() = DialogResult.OK Then
            returnURLSettings = f.ReturnedSettings
            ' On OK the target is read straight from the dialog's text box.
            temporaryReturnUrlTarget = f.txtTarget.Text
        End If
    End Sub

    Private Sub mnuEditLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditLabel.Click
        If dg.CurrentRow Is Nothing Then Exit Sub
        Dim cell = dg.CurrentRow.Cells("Label")
        ' An empty cell is edited as an empty string.
        Dim f As New frmHTMLEditor(CStr(If(cell.Value, "")), "Edit Label")
        If f.ShowDialog() = DialogResult.OK Then cell.Value = f.ReturnedText
    End Sub

    Private Sub mnuResetLabels_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuResetLabels.Click
        ' Every label goes back to the field's display name, discarding edited labels.
        For Each row As DataGridViewRow In dg.Rows
            row.Cells("Label").Value = row.Cells("FieldDisplayName").Value
        Next
    End Sub

    ''' <summary>
    ''' Opens the settings of the current row's field by its kind: drop-down (and check box shown
    ''' as radio buttons), e-mail, phone, or the attachments.
    ''' </summary>
    Private Sub mnuEditSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditSettings.Click
        If dg.CurrentRow Is Nothing Then Exit Sub
        currentIndex = dg.CurrentRow.Index
        ' Attachments appear as a string equal to Plugin.ATTACHMENTS and are handled before
        ' CurrentRowField, which gives Nothing for them.
        If TypeOf sltFields.lstTarget.Items(currentIndex) Is String AndAlso CStr(sltFields.lstTarget.Items(currentIndex)) = Plugin.ATTACHMENTS Then
            currentEditType = EditType.AttachmentSettings
            Dim fa As New frmAttachmentDetails(attachmentDetails)
            If fa.ShowDialog() = DialogResult.OK Then attachmentDetails = fa.ReturnedAttachmentDetails
            Exit Sub
        End If
        currentField = CurrentRowField()
        If currentField Is Nothing Then Exit Sub
        Dim kind = GetFieldType(currentField)
        Select Case kind
            Case TypeOfField.Email
                currentEditType = EditType.EmailSettings
                ' A field without a stored second label starts with an empty one.
                currentEmailSecondLabel = If(dicEmailSecondLabel.ContainsKey(currentField), dicEmailSecondLabel(currentField), "")
                Dim f As New frmEmailSettings(currentField, currentEmailSecondLabel)
                If f.ShowDialog() = DialogResult.OK Then dicEmailSecondLabel(currentField) = f.ReturnedEmailSecondLabel
            Case TypeOfField.Phone
                currentEditType = EditType.PhoneSettings
                currentHideCountryCode = phoneFieldHideCountry.Contains(currentField)
                Dim f As New frmPhoneSettings(currentField, currentHideCountryCode)
                If f.ShowDialog() = DialogResult.OK Then
                    ' Remove then conditional Add keeps at most one entry for the field, matching
                    ' the box.
                    phoneFieldHideCountry.Remove(currentField)
                    If f.chkHideCountry.Checked Then phoneFieldHideCountry.Add(currentField)
                End If
            Case TypeOfField.Text, TypeOfField.Memo, TypeOfField.Numeric, TypeOfField.Decimal, TypeOfField.URL, TypeOfField.Date, TypeOfField.Time
                MessageBox.Show("This field has no additional settings.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' This covers check boxes and every drop-down kind; a yes/no field without settings
            ' gets a new DropdownDetails(Checkbox, False, False).
            Case Else
                currentEditType = If(kind = TypeOfField.Checkbox, EditType.CheckboxSettings, EditType.DropdownSettings)
                ddd = If(dicDD.ContainsKey(currentField), dicDD(currentField), New DropdownDetails(kind, False, False))
                Dim f As New frmDropdownList(currentField, ddd)
                If f.ShowDialog() = DialogResult.OK Then dicDD(currentField) = f.ReturnedDDD
        End Select
    End Sub

    Private Sub mnuEditValidationSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditValidationSettings.Click
        Dim field = CurrentRowField()
        If field Is Nothing Then Exit Sub
        ' The dialog starts from the current read-only state, which is kept by field name with the
        ' same remove-then-add steps.
        Dim f As New frmEditFieldValidationSettings(disabledFields.Contains(field.Name))
        If f.ShowDialog() = DialogResult.OK Then
            disabledFields.Remove(field.Name)
            If f.chkReadOnly.Checked Then disabledFields.Add(field.Name)
        End If
    End Sub

#End Region

#Region "Saving"

    ''' <summary>The record type the form creates (EntityTypeID), as the loading of a form reads it back.</summary>
    Private Function GetEntityType() As TableType
        ' The explicit buttons are checked first, then the other table's name; OPPORTUNITY gives
        ' None, and any name not listed gives CustomTable.
        If rbContact.Checked Then Return TableType.Contact
        If rbCompany.Checked Then Return TableType.Company
        If rbGroup.Checked Then Return TableType.Group
        If rbOpportunity.Checked Then Return TableType.Opportunity
        Select Case cboOtherTables.Text
            Case NOTE : Return TableType.Note
            Case HISTORY : Return TableType.History
            Case ACTIVITY : Return TableType.Activity
            Case OPPORTUNITY : Return TableType.None
            Case Else : Return TableType.CustomTable
        End Select
    End Function

    ''' <summary>
    ''' Saves the form on the server: a new one is added to the account, an edited one updated,
    ''' with its fields as the field options page left them, its texts, next page, attachments,
    ''' parent table and credentials. Unless the window is to stay open, it closes with OK; a new
    ''' form offers its import settings next.
    ''' </summary>
    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveClose.Click
        dg.EndEdit()
        ' On the field options page, the grid is copied into tempFormItems so edits made on the
        ' last page shown are saved.
        If tcWizard.SelectedTab Is P4_FieldOptions Then SaveTempFieldInfo()
        If tempFormItems.Count = 0 Then
            MessageBox.Show("You need to select at least one field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' An edited form's object is changed in place, so its properties are overwritten even when
        ' the save below fails.
        Dim af As AutoForm = If(_curForm, New AutoForm())
        af.Name = txtName.Text.Trim
        af.APIKey = Plugin.CustomerUser.APIKey
        af.DatabaseName = Plugin.CoreDatabaseName
        ' Stored as the enum's number in text, which InitializeMainTableReferenceFieldData
        ' compares with CInt.
        af.EntityTypeID = CInt(GetEntityType()).ToString
        af.isPrivateAccess = rbPrivateAccess.Checked
        ' A copy, so later changes to tempFormItems do not alter the form's list.
        af.FieldDetailsAndSchemas = New List(Of FieldDetailsAndSchema)(tempFormItems)
        If af.Data Is Nothing Then af.Data = New AutoFormData()
        af.Data.Title = txtTitle.Text
        af.Data.IntroductoryText = txtIntroduction.Text
        af.Data.ThankYouMessage = txtThankYouMessage.Text
        af.Data.SubmitButtonText = txtSubmitText.Text
        af.Data.ReturnUrl = txtReturnURL.Text
        af.Data.ReturnUrlDescription = txtReturnURLDescription.Text
        af.Data.ReturnUrlTarget = temporaryReturnUrlTarget
        af.ReturnURLSettings = returnURLSettings
        ' Attachment settings are kept only while the attachments entry is among the fields.
        af.AttachmentDetails = If(tempFormItems.Any(Function(f) f.RealName = Plugin.ATTACHMENTS), attachmentDetails, Nothing)
        ' Custom table info is built only for other tables; otherwise an edited form keeps what it
        ' had.
        If rbOther.Checked Then
            Dim info As New FormCustomTableInfo()
            info.MainTable = CInt(GetParentTableType()).ToString
            info.CustomTableName = cboOtherTables.Text
            Dim refField = TryCast(cboReferenceField.SelectedItem, DBFieldDescriptor)
            If refField IsNot Nothing Then
                ' The label defaults to the display name, and the reference is always a mandatory
                ' text input.
                info.MainTableReferenceFieldSchema = New FieldDetailsAndSchema() With {.RealName = refField.Name, .DisplayName = refField.DisplayName, .Label = If(txtLabelRefField.Text <> String.Empty, txtLabelRefField.Text, refField.DisplayName), .FieldType = TypeOfField.Text, .Mandatory = True}
            End If
            If rbForExistingAndNew.Checked AndAlso cboLinkedForm.SelectedItem IsNot Nothing Then
                info.LinkedFormID = CType(cboLinkedForm.SelectedItem, AutoForm).ID
                info.LinkText = txtLinkText.Text
            End If
            af.CustomTableInfo = info
        End If

        Dim saved As AutoForm = Nothing
        Try
            ' New forms are added to the customer's account; edited ones are updated. An exception
            ' goes to TreatConnectionIssues and leaves saved as Nothing, which is reported below.
            If _curForm Is Nothing Then
                saved = Plugin.ServiceClient.AddForm(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, af)
            Else
                saved = Plugin.ServiceClient.UpdateForm(af)
            End If
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
        End Try
        If saved Is Nothing Then
            MessageBox.Show("An error occurred: unable to save the form on the Automatic Web Forms server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Credentials are sent only for private access after the dialog was accepted at least
        ' once; each gets the saved form's ID first so a new form's credentials point to it. A
        ' failure here does not stop the save.
        If temporaryCredentials IsNot Nothing AndAlso rbPrivateAccess.Checked Then
            For Each c In temporaryCredentials.CredentialList
                c.FormID = saved.ID
            Next
            Try
                Plugin.ServiceClient.UpdateCredentials(temporaryCredentials.CredentialList)
            Catch ex As Exception
                Plugin.TreatConnectionIssues(ex)
            End Try
        End If

        ' Taken before _curForm is replaced, since after the first save the window treats further
        ' saves as updates and locks the name and type.
        Dim isNew = _curForm Is Nothing
        returnedForm = saved
        _curForm = saved
        txtName.Enabled = False
        gbType.Enabled = False
        ' Returning without a DialogResult leaves the window open.
        If chkDoNotClose.Checked Then Exit Sub
        If isNew Then
            ' Only a newly created form offers its import settings.
            returnedDoYouWantToOpenImportSettings = MessageBox.Show("The form has been created. Do you want to edit its import settings now?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
        End If
        DialogResult = DialogResult.OK
    End Sub

#End Region

End Class
