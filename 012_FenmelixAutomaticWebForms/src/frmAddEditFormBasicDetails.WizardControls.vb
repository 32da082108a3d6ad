' Builds the form wizard's field-picking state and moves between its pages.
' InitializeWizardControls checks the table radio buttons, allowing the Other tables only on a
' paid or close-to-renew registration. It fills cboHiddenFields with that table's field
' descriptors plus string pseudo-fields. It then either rebuilds the sltFields source and target
' lists from the form being edited or hands off to the new-form initialisers. In edit mode it
' copies each saved field's settings into collections keyed by descriptor. SelectTab shows one
' page with its title, description and button states, and btnPrevious_Click walks the pages
' backward, undoing what moving forward set.
Imports Act.Framework.PickLists
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebForms.AutoForms

Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the field picker for the currently chosen table, so it must run after the table
    ''' radio buttons and cboOtherTables hold their final values; in edit mode it also fills
    ''' lstCurFieldNames and the per-field collections that later pages read.
    ''' </summary>
    Private Sub InitializeWizardControls()
        Me.cboOtherTables.Enabled = Me.rbOther.Checked
        ' Clearing the selection whenever Other is off means the next check can only pass when
        ' Other is already checked and a table has been chosen.
        If Me.rbOther.Checked = False Then
            Me.cboOtherTables.SelectedIndex = -1
        End If
        If Me.cboOtherTables.SelectedIndex > -1 Then
            ' Only RegisteredPaid and RegisteredCloseToRenew may keep an Other table; any other
            ' registration sees the notice and loses the chosen table.
            If Plugin.CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredPaid OrElse Plugin.CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew Then
                Me.rbOther.Checked = True
            Else
                MessageBox.Show("This option is only available under a paid subscription plan!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.cboOtherTables.SelectedIndex = -1
            End If
        End If
        If Me.rbOther.Checked Then
            ' A second gate on the radio itself: without a qualifying registration the choice
            ' falls back to Contact, so the branches below never build an Other table for that
            ' user.
            If Plugin.CustomerUserStatus.RegistrationType <> CustomerStatus.TypeOfRegistration.RegisteredPaid AndAlso Plugin.CustomerUserStatus.RegistrationType <> CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew Then
                MessageBox.Show("This option is only available under a paid subscription plan!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.rbContact.Checked = True
            End If
        End If


        ' The picker is emptied first because every path below adds to it, and calling this again
        ' after a table change would otherwise mix fields from two tables.
        Me.sltFields.Clear()

        ' Declared outside the branches because the new-contact path near the end passes both to
        ' InitializeNewContactFormPickFieldScreen; they stay Nothing for every other table.
        Dim fnameDBF As DBFieldDescriptor = Nothing
        Dim lnameDBF As DBFieldDescriptor = Nothing

        If Me.rbContact.Checked Then
            Me.cboHiddenFields.TypeOfField = ACTFunctions.TableType.Contact
            Me.cboHiddenFields.Populate2(Plugin.ACTAPPL)

            ' Remove full name
            For Each item As DBFieldDescriptor In Me.cboHiddenFields.Items
                ' Exit For is required: removing from Items while the For Each is still running
                ' would make the next iteration fail on the changed collection.
                If item.Name = "TBL_CONTACT.FULLNAME" Then
                    Me.cboHiddenFields.Items.Remove(item)
                    Exit For
                End If
            Next

            ' Make sure first and last fields exist first
            Try
                ' A failed lookup is swallowed, leaving fnameDBF as Nothing, so the field is
                ' simply not added rather than stopping the wizard.
                fnameDBF = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FIRSTNAME")
            Catch ex As Exception

            End Try
            If fnameDBF IsNot Nothing Then
                Me.cboHiddenFields.Items.Add(fnameDBF)
            End If
            Try
                ' Same pattern for the last name; the first and last name descriptors are appended
                ' after the populated list, not in their original position.
                lnameDBF = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.LASTNAME")
            Catch ex As Exception

            End Try
            If lnameDBF IsNot Nothing Then
                Me.cboHiddenFields.Items.Add(lnameDBF)
            End If

        ElseIf Me.rbCompany.Checked Then
            Me.cboHiddenFields.TypeOfField = ACTFunctions.TableType.Company
            Me.cboHiddenFields.Populate2(Plugin.ACTAPPL)


        ElseIf Me.rbGroup.Checked Then
            Me.cboHiddenFields.TypeOfField = ACTFunctions.TableType.Group
            Me.cboHiddenFields.Populate2(Plugin.ACTAPPL)


        ElseIf Me.rbOpportunity.Checked Then
            Me.cboHiddenFields.TypeOfField = ACTFunctions.TableType.Opportunity
            Me.cboHiddenFields.Populate2(Plugin.ACTAPPL)

        ElseIf Me.rbOther.Checked Then
            ' The Other table is told apart by comparing the combo text against the NOTE, HISTORY,
            ' ACTIVITY and OPPORTUNITY constants; any other text is treated as a custom table.
            If Me.cboOtherTables.Text = NOTE Then
                ' The names here go to Populate2 as its exclusion list, keeping these fields out
                ' of the picker for notes.
                Dim excludedFields() As String = New String() {"Private", "Create Date", "Created By", "Edited By", "Edit Date", "Manager ID", "Creator ID", "Editor ID", "Share Count", "Attachment", "Contact", "Attachment"}
                Me.cboHiddenFields.TypeOfField = ACTFunctions.TableType.Note
                Me.cboHiddenFields.Populate2(Plugin.ACTAPPL, excludedFields)

            ElseIf Me.cboOtherTables.Text = HISTORY Then
                ' History uses the longest exclusion list; it is passed the same way as for notes.
                Dim excludedFields() As String = New String() {"Private", "HistoryTypeID", "Regarding & Details", "Creation Date", "Created By", "Edited By", "Edit Date", "End Date", "Edited by", "End Time", "ManageUserID", "CreateUserID", "EditUserID", "Attachments", _
                "File Type", "Size", "File Extension", "Date Modified", "Small Icon", "Large Icon", "Name", "Path", "Attachment", "Contact", "Share With", "Phone", "Phone Ext.", "Company", "Email Address", "Type"}
                Me.cboHiddenFields.TypeOfField = ACTFunctions.TableType.History
                Me.cboHiddenFields.Populate2(Plugin.ACTAPPL, excludedFields)

            ElseIf Me.cboOtherTables.Text = ACTIVITY Then
                Dim excludedFields() As String = New String() {"Date & Time", "End Time", "Company", "Scheduled By", "Scheduled For", "Scheduled With"}
                ' HideReadonly is switched off only for activities and nothing in this method
                ' turns it back on, so it stays off on the control for later calls.
                Me.cboHiddenFields.HideReadonly = False
                Me.cboHiddenFields.TypeOfField = ACTFunctions.TableType.Activity
                Me.cboHiddenFields.Populate2(Plugin.ACTAPPL, excludedFields)
            ElseIf Me.cboOtherTables.Text = OPPORTUNITY Then
                ' Opportunities opened through Other pass Nothing as the exclusion list, unlike
                ' the plain Opportunity radio, which calls the one-argument Populate2.
                Dim excludedFields() As String = Nothing
                Me.cboHiddenFields.TypeOfField = ACTFunctions.TableType.Opportunity
                Me.cboHiddenFields.Populate2(Plugin.ACTAPPL, excludedFields)
            Else
                Me.cboHiddenFields.TypeOfField = ACTFunctions.TableType.CustomTable
                ' With an empty custom table name nothing is populated, so the picker ends up
                ' holding only the string pseudo-fields added below.
                If Me.cboOtherTables.Text <> "" Then
                    Me.cboHiddenFields.CustomTableName = Me.cboOtherTables.Text
                    Me.cboHiddenFields.Populate2(Plugin.ACTAPPL)
                End If
            End If

        End If
        ' -------------------- add custom fields ----------------------
        If Me.rbContact.Checked Then
            ' From here on the Items list mixes DBFieldDescriptor objects with plain strings; the
            ' edit-mode loop below relies on that difference to tell them apart.
            Me.cboHiddenFields.Items.Add(Plugin.FIRSTNAME_PREFIX)       ' The constant prefix can be used as the real name for custom controls
        End If
        ' Attach attachment
        Me.cboHiddenFields.Items.Add(Plugin.ATTACHMENTS)

        ' A note form gets no separate note pseudo-field; every other table, and an Other choice
        ' whose selected item is not a String, gets one.
        If Me.rbOther.Checked AndAlso TypeOf (Me.cboOtherTables.SelectedItem) Is String Then
            If Me.cboOtherTables.SelectedItem <> NOTE Then
                Me.cboHiddenFields.Items.Add(Plugin.ACTNOTE)
            End If
        Else
            Me.cboHiddenFields.Items.Add(Plugin.ACTNOTE)

        End If

        ' We require the following if statement to handle activities as we are bypassing the SDK and
        ' the SDK is taking charge of activities meaning we need to render special fields.
        If Me.rbOther.Checked AndAlso Me.cboOtherTables.Text = ACTIVITY Then
            ' These two string pseudo-fields stand in for the activity date and time, which have
            ' no descriptor in the picker.
            Me.cboHiddenFields.Items.Add(Plugin.ACTIVITY_DATE)
            Me.cboHiddenFields.Items.Add(Plugin.ACTIVITY_TIME)
        End If



        '-------------------------------------------------------------------------------
        ' Load tab 2 if in edit mode
        If Me._curForm IsNot Nothing Then
            ' Edit mode: walks the saved fields in their stored order, so the target list keeps
            ' the saved form's field order.
            For fieldcnt As Integer = 0 To Me._curForm.FieldDetailsAndSchemas.Count - 1
                Dim fieldDetails As AutoForms.FieldDetailsAndSchema = Me._curForm.FieldDetailsAndSchemas.Item(fieldcnt)
                If Not (fieldDetails Is Nothing) Then
                    ' Add field to a list so you can exclude them from sltField
                    Me.lstCurFieldNames.Add(fieldDetails.RealName)

                    Dim dbFieldDesc As Object = Nothing          ' Is nothing if custom control
                    ' Other tables resolve descriptors through the manager for the saved
                    ' EntityTypeID; the built-in tables use the framework-wide lookup in the Else
                    ' branch.
                    If rbOther.Checked Then
                        Try
                            Select Case Me._curForm.EntityTypeID
                                ' Notes, histories and opportunities look up by RealName, while
                                ' activities look up by DisplayName through ActivityFieldManager2.
                                Case ACTFunctions.TableType.Note : dbFieldDesc = Plugin.ACTAPPL.ActFramework.Notes.GetFieldDescriptor(fieldDetails.RealName)
                                'NOTE: ActivityFieldManager has been disabled to load the cboOtherTables items. We now use ActivityFieldManager2 which uses ActivityTypeDescriptor.
                                Case ACTFunctions.TableType.Activity : dbFieldDesc = ActivityFieldManager2.GetFieldDescriptor(fieldDetails.DisplayName, Plugin.ACTAPPL)   ' This is defined in act express 
                                Case ACTFunctions.TableType.History : dbFieldDesc = Plugin.ACTAPPL.ActFramework.Histories.GetFieldDescriptor(fieldDetails.RealName)
                                Case ACTFunctions.TableType.Opportunity : dbFieldDesc = Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor(fieldDetails.RealName)

                                Case ACTFunctions.TableType.CustomTable
                                    ' Custom tables are found by their display name stored in
                                    ' CustomTableInfo; if the table is gone, dbFieldDesc stays
                                    ' Nothing and the field falls through to the pseudo-field
                                    ' checks.
                                    Dim ct As CustomTable = CustomTables.GetCustomTableByDisplayName(_curForm.CustomTableInfo.CustomTableName, Plugin.ACTAPPL)
                                    If ct IsNot Nothing Then
                                        dbFieldDesc = ct.GetFieldDescriptor(fieldDetails.RealName, True)
                                    End If
                            End Select
                        Catch ex As Exception

                        End Try
                    Else
                        Try
                            ' Any lookup error leaves dbFieldDesc as Nothing, sending the field to
                            ' the pseudo-field branch instead of stopping the load.
                            dbFieldDesc = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(fieldDetails.RealName, True)
                        Catch ex As Exception

                        End Try
                    End If

                    ' A resolved descriptor goes to the target list, and its saved options are
                    ' copied into the collections keyed by that same descriptor object.
                    If Not dbFieldDesc Is Nothing Then
                        Me.sltFields.AddToTarget(dbFieldDesc)
                        ' Retrieve schema details and DD details if there are any.
                        Dim pl As PickList = Nothing
                        ' Dropdown details are only recorded for fields that have a pick list in
                        ' the database.
                        pl = Plugin.ACTAPPL.ActFramework.PickLists.GetPickList(dbFieldDesc)
                        If pl IsNot Nothing Then
                            'When you insert the dbFieldDesc to the dropdown, you get the query used to generate the dropdown.
                            'We want the static values of the dropdown not the query or alternative
                            If Not (fieldDetails.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Text OrElse _
                                    fieldDetails.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Numeric OrElse _
                                    fieldDetails.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Decimal OrElse _
                                    fieldDetails.FieldType = AutoForms.TypeOfField.Dropdown_Text OrElse _
                                    fieldDetails.FieldType = AutoForms.TypeOfField.Dropdown_Numeric OrElse _
                                    fieldDetails.FieldType = AutoForms.TypeOfField.Dropdown_Decimal OrElse _
                                    fieldDetails.FieldType = AutoForms.TypeOfField.MultiselectDropdown OrElse _
                                    fieldDetails.FieldType = AutoForms.TypeOfField.MultiselectDropdownLimitedToList OrElse _
                                    fieldDetails.FieldType = AutoForms.TypeOfField.DropdownDoNotShowList) Then
                            Else
                                ' The Then branch above is empty, so only the nine listed dropdown
                                ' types reach here; removing any earlier entry first stops Add
                                ' from meeting a key that already exists.
                                If dicDD.ContainsKey(dbFieldDesc) Then dicDD.Remove(dbFieldDesc)
                                Dim allowUserToEnterNewDropdownValues As Boolean = False
                                ' Any "^" anywhere in the saved DropdownItems text turns on
                                ' allowing new values; a Nothing value leaves it off.
                                If fieldDetails.DropdownItems IsNot Nothing AndAlso fieldDetails.DropdownItems.Contains("^") Then allowUserToEnterNewDropdownValues = True 'Backward compatibility check
                                ' Stores the field type and the radio-button display flag with
                                ' that permission, replacing any entry from an earlier field with
                                ' the same descriptor.
                                dicDD.Add(dbFieldDesc, New DropdownDetails(fieldDetails.FieldType, fieldDetails.DisplayAsRadioButtons, allowUserToEnterNewDropdownValues))
                            End If
                        End If

                        ' Checkboxes shown as radio buttons reuse dicDD, always with new values
                        ' disallowed; plain checkboxes add nothing here.
                        If fieldDetails.FieldType = AutoForms.TypeOfField.Checkbox Then
                            ' Add details of checkbox and display as radio button
                            If fieldDetails.DisplayAsRadioButtons Then
                                If dicDD.ContainsKey(dbFieldDesc) Then dicDD.Remove(dbFieldDesc)
                                dicDD.Add(dbFieldDesc, New DropdownDetails(fieldDetails.FieldType, fieldDetails.DisplayAsRadioButtons, False))
                            End If
                        End If

                        ' add year span if it exists
                        If Not fieldDetails.YearSpan Is Nothing Then dicYearSpans.Add(dbFieldDesc, fieldDetails.YearSpan)
                        ' Unlike dicDD, the year span, time details and email label are added
                        ' without first removing an existing key.
                        If Not fieldDetails.TimeDetails Is Nothing Then dicTimeDetails.Add(dbFieldDesc, fieldDetails.TimeDetails)
                        ' An empty second label is treated as none, so only fields with a real
                        ' label get an entry.
                        If fieldDetails.EmailSecondLabel <> String.Empty Then
                            dicEmailSecondLabel.Add(dbFieldDesc, fieldDetails.EmailSecondLabel)
                        End If
                        If fieldDetails.HideCountryAndUseThisCountryCode <> String.Empty Then
                            ' Only the descriptor is stored here, not the country code itself.
                            phoneFieldHideCountry.Add(dbFieldDesc)
                        End If
                        If fieldDetails.Disabled = True Then
                            ' Disabled fields are tracked by descriptor Name, not by the
                            ' descriptor object used as the key elsewhere.
                            disabledFields.Add(dbFieldDesc.Name)
                        End If


                    Else
                        ' Without a descriptor, only the known string pseudo-fields are restored
                        ' to the target; any other unresolved saved field is dropped from the
                        ' target list.
                        If fieldDetails.RealName = Plugin.ACTNOTE Then
                            Me.sltFields.AddToTarget(Plugin.ACTNOTE)
                        ElseIf fieldDetails.RealName = Plugin.ATTACHMENTS Then
                            Me.sltFields.AddToTarget(Plugin.ATTACHMENTS)
                        ElseIf fieldDetails.RealName = Plugin.FIRSTNAME_PREFIX Then
                            Me.sltFields.AddToTarget(Plugin.FIRSTNAME_PREFIX)
                        ElseIf fieldDetails.RealName = Plugin.ACTIVITY_DATE Then
                            Me.sltFields.AddToTarget(Plugin.ACTIVITY_DATE)
                        ElseIf fieldDetails.RealName = Plugin.ACTIVITY_TIME Then
                            Me.sltFields.AddToTarget(Plugin.ACTIVITY_TIME)
                        End If

                    End If
                End If
            Next

            ' The condition is always True, so this block runs for every edited form.
            If True Then
                ' Add remaining items to source
                For i As Integer = 0 To Me.cboHiddenFields.Items.Count - 1
                    Dim hiddenField As DBFieldDescriptor = Nothing
                    Try
                        ' For a string pseudo-field this assignment to a DBFieldDescriptor
                        ' variable fails, and the Catch then handles it by value; hiddenField
                        ' stays Nothing, so the check below skips it.
                        hiddenField = Me.cboHiddenFields.Items.Item(i)
                    Catch ex As Exception
                        If TypeOf (Me.cboHiddenFields.Items.Item(i)) Is String Then
                            ' Each pseudo-field goes to the source only if its name is absent from
                            ' the saved RealNames.
                            If Me.cboHiddenFields.Items.Item(i) = Plugin.ACTNOTE Then
                                If lstCurFieldNames.Contains(Plugin.ACTNOTE) = False Then
                                    sltFields.AddToSource(Plugin.ACTNOTE)
                                End If
                            ElseIf Me.cboHiddenFields.Items.Item(i) = Plugin.ATTACHMENTS Then
                                If lstCurFieldNames.Contains(Plugin.ATTACHMENTS) = False Then
                                    sltFields.AddToSource(Plugin.ATTACHMENTS)
                                End If
                            ElseIf Me.cboHiddenFields.Items.Item(i) = Plugin.FIRSTNAME_PREFIX Then
                                If lstCurFieldNames.Contains(Plugin.FIRSTNAME_PREFIX) = False Then
                                    sltFields.AddToSource(Plugin.FIRSTNAME_PREFIX)
                                End If
                            ElseIf Me.cboHiddenFields.Items.Item(i) = Plugin.ACTIVITY_DATE Then
                                If lstCurFieldNames.Contains(Plugin.ACTIVITY_DATE) = False Then
                                    sltFields.AddToSource(Plugin.ACTIVITY_DATE)
                                End If
                            ElseIf Me.cboHiddenFields.Items.Item(i) = Plugin.ACTIVITY_TIME Then
                                If lstCurFieldNames.Contains(Plugin.ACTIVITY_TIME) = False Then
                                    sltFields.AddToSource(Plugin.ACTIVITY_TIME)
                                End If
                            End If
                        End If
                    End Try
                    If Not hiddenField Is Nothing Then
                        ' Matches the descriptor's Name against the saved RealNames, because
                        ' descriptor objects are not compared here.
                        If lstCurFieldNames.Contains(hiddenField.Name) = False Then
                            Me.sltFields.AddToSource(hiddenField)
                        End If
                    End If
                Next
            End If
        Else
            ' If we are working within a contact table then add the first name and last name as default values.
            If Me.rbContact.Checked = True Then
                ' New contact forms start with the first and last name descriptors, either of
                ' which may be Nothing if its lookup failed above.
                InitializeNewContactFormPickFieldScreen(fnameDBF, lnameDBF)
            ElseIf Me.rbOther.Checked Then
                InitializeNewCustomFormPickFieldScreen(Me.cboOtherTables.Text)
            Else
                InitializeNewFormPickFieldScreen()
            End If
        End If


        ' Set after all items are in place so both lists show each descriptor's DisplayName.
        Me.sltFields.DisplayMember = "DisplayName"
    End Sub
    ''' <summary>
    ''' Linear search returning the first entry whose RealName equals the given name, or Nothing
    ''' when none matches or the list is empty.
    ''' </summary>
    Private Function GetFieldDetailsAndSchema(ByVal RealName As String, ByVal lstFieldDetailsAndSchema As List(Of AutoForms.FieldDetailsAndSchema)) As AutoForms.FieldDetailsAndSchema
        For Each item As AutoForms.FieldDetailsAndSchema In lstFieldDetailsAndSchema
            If item.RealName = RealName Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' This function allows you to display the tab page you wish to display.
    ''' </summary>
    ''' <param name="TabIndex"></param>
    ''' <remarks></remarks>
    Private Sub SelectTab(ByVal TabIndex As TabPageIndex)
        ' Each case sets the page, its title and its description; the button changes here only
        ' turn things on for the page reached, and btnPrevious_Click undoes them when going back.
        Select Case TabIndex
            Case TabPageIndex.P1_Start
                Me.tcWizard.SelectedTab = Me.P1_Start
                Me.lbtitle.Text = cTitle1
                Me.lbDesc.Text = cDescription1
                ' Only the first page disables Previous, and no case here enables it again.
                Me.btnPrevious.Enabled = False

            Case TabPageIndex.P3_Fields
                Me.tcWizard.SelectedTab = Me.P3_Fields
                Me.lbtitle.Text = cTitle2
                Me.lbDesc.Text = cDescription2

            Case TabPageIndex.P4_FieldOptions
                Me.tcWizard.SelectedTab = Me.P4_FieldOptions
                Me.lbtitle.Text = cTitle3
                Me.lbDesc.Text = cDescription3
                ' Resets the Next caption when landing on the field options page from either
                ' direction.
                Me.btnNext.Text = "Next >"
            Case TabPageIndex.P5_TextOptions
                Me.tcWizard.SelectedTab = Me.P5_TextOptions
                Me.lbtitle.Text = cTitle4
                Me.lbDesc.Text = cDescription4
                ' Save and Close plus the do-not-close box appear only on the last page, and Next
                ' stays usable there only when an existing form is being edited.
                Me.btnSaveClose.Visible = True
                Me.chkDoNotClose.Visible = True
                Me.btnNext.Enabled = (Not Me._curForm Is Nothing)

            Case TabPageIndex.P2_SubEntity
                Me.tcWizard.SelectedTab = Me.P2_SubEntity
                Me.lbtitle.Text = cTitle6
                Me.lbDesc.Text = cDescription6

        End Select
    End Sub
    ''' <summary>
    ''' Sets its initialized flag before filling the reference field data, then relabels the
    ''' parent-record radios.
    ''' </summary>
    Private Sub InitializeP2SubEntity()
        Me.p2SubEntityInitialized = True
        InitializeMainTableReferenceFieldData()

        ' History, activity and note tables get labels such as "Contact Note"; for any other table
        ' the radios keep whatever text they already had.
        Select Case Me.cboOtherTables.Text
            Case HISTORY, ACTIVITY, NOTE
                Me.rbParentContact.Text = String.Format("Contact {0}", cboOtherTables.Text)
                Me.rbParentCompany.Text = String.Format("Company {0}", cboOtherTables.Text)
                Me.rbParentGroup.Text = String.Format("Group {0}", cboOtherTables.Text)
                Me.rbParentOpportunity.Text = String.Format("Opportunity {0}", cboOtherTables.Text)


        End Select
    End Sub
    ''' <summary>
    ''' Backward navigation keyed on the current page's Name, mirroring the forward order P1, P2
    ''' (Other tables only), P3, P4, P5.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Select Case Me.tcWizard.SelectedTab.Name
            Case Me.P3_Fields.Name
                If Me.rbOther.Checked Then
                    ' Going back from the field list to the sub-entity page restores the reference
                    ' field choice saved in parentReferenceFieldIndex.
                    SelectTab(TabPageIndex.P2_SubEntity)
                    cboReferenceField.SelectedIndex = parentReferenceFieldIndex
                Else
                    SelectTab(TabPageIndex.P1_Start)
                End If

            Case Me.P4_FieldOptions.Name
                ' The field options are saved before leaving the page, so edits made there survive
                ' going back to the field list.
                SaveTempFieldInfo()
                SelectTab(TabPageIndex.P3_Fields)


            Case Me.P5_TextOptions.Name
                SelectTab(TabPageIndex.P4_FieldOptions)
                ' Undoes what SelectTab set for the last page: restores the Next caption and state
                ' and hides the save controls shown only there.
                Me.btnNext.Text = "Next >"
                Me.btnNext.Enabled = True
                Me.btnSaveClose.Visible = False
                Me.chkDoNotClose.Visible = False

            Case Me.P2_SubEntity.Name

                ' The sub-entity page always leads back to the start page.
                SelectTab(TabPageIndex.P1_Start)


        End Select
    End Sub


End Class
