' Sets up the form's type and table choices when it opens and saves the grid column widths when it
' closes. On load, the other-tables combo gets the note, history and activity entries plus any
' custom tables. A new form then gets default texts, while an existing form has its main table,
' parent table, secondary tables and texts copied into the controls, and its type group is locked.
' ToggleSecondaryRecordGroup rebuilds the secondary-record list from the checked primary radio
' button, and rbType_CheckedChanged reruns it on type changes unless bSkip is set.
' InitializeFirstPageControls limits other-table choices to paid or close-to-renew registrations.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Controls
Imports Fenmelix.ACTExpo

Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

    Private WithEvents Label18 As System.Windows.Forms.Label
    Private WithEvents Label19 As System.Windows.Forms.Label

    Private Sub frmAddEditFormBasicDetails_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Widths are saved only when the grid has columns, since each named column lookup below
        ' needs a column to read.
        If dg.ColumnCount > 0 Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.GRID_COLUMN_WIDTH0, CStr(dg.Columns("FieldDisplayName").Width), ApplicationSettings.Location.HKCU)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.GRID_COLUMN_WIDTH1, CStr(dg.Columns("Label").Width), ApplicationSettings.Location.HKCU)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.GRID_COLUMN_WIDTH2, CStr(dg.Columns("Mandatory").Width), ApplicationSettings.Location.HKCU)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.GRID_COLUMN_WIDTH3, CStr(dg.Columns("Hidden").Width), ApplicationSettings.Location.HKCU)
        End If
    End Sub

    Private Sub frmAddForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The fixed entries are added first. Custom tables are appended only when some exist, and
        ' then the whole combo is sorted and shows each item's DisplayName.
        cboOtherTables.Items.AddRange(New Object() {NOTE, HISTORY, ACTIVITY})

        Dim customTableList = CustomTables.GetCustomTables(Plugin.ACTAPPL)
        If customTableList.Count > 0 Then
            cboOtherTables.Items.AddRange(customTableList.ToArray)
            cboOtherTables.DisplayMember = "DisplayName"
            cboOtherTables.Sorted = True
        End If

        ' No current form means a new one, so default button and thank-you texts are filled in and
        ' field changes are allowed.
        If _currentForm Is Nothing Then
            txtSubmitText.Text = "Send Request"
            txtThankYouMessage.Text = "Thank you! Your request has been recorded successfully."
            _AllowChangesInField = True

            ToggleSecondaryRecordGroup()

        Else
            ' This runs before any of the form's field details are read by the secondary-table
            ' scan below.
            UpdateFieldDetailsAndSchemaToMultiTableFormat()

            txtName.Text = _currentForm.Name
            txtName.Enabled = False
            rbPrivateAccess.Checked = _currentForm.isPrivateAccess

            'Set the radio buttons to the type of form.
            Select Case CType(_currentForm.EntityTypeID, TableType)
                Case TableType.tContact
                    rbContact.Checked = True

                Case TableType.tCompany
                    rbCompany.Checked = True

                Case TableType.tGroup
                    rbGroup.Checked = True

                Case TableType.tOpportunity
                    rbOpportunity.Checked = True

                Case TableType.tCustomTable
                    rbOther.Checked = True
                    ' Parent types not listed here leave every parent radio button as it was.
                    Select Case GetFormParentTableType(_currentForm)
                        Case TableType.tContact
                            rbParentContact.Checked = True

                        Case TableType.tCompany
                            rbParentCompany.Checked = True

                        Case TableType.tGroup
                            rbParentGroup.Checked = True

                        Case TableType.tOpportunity
                            rbParentOpportunity.Checked = True
                    End Select

                    cboOtherTables.Text = _currentForm.CustomTableInfo.CustomTableName

                Case TableType.tNote
                    rbOther.Checked = True
                    cboOtherTables.Text = NOTE

                Case TableType.tActivity
                    rbOther.Checked = True
                    cboOtherTables.Text = ACTIVITY

                Case TableType.tHistory
                    rbOther.Checked = True
                    cboOtherTables.Text = HISTORY

                Case TableType.tOther_custom_tables
                    rbOther.Checked = True
                    cboOtherTables.Text = OPPORTUNITY
                Case Else
                    'nothing to do

            End Select

            ' This is called again after the type radio button is set, so the secondary list
            ' leaves out the form's own main table.
            ToggleSecondaryRecordGroup()

            ' Lead and custom-table forms skip the secondary scan entirely.
            If CInt(_currentForm.EntityTypeID) <> TableType.tLead _
                AndAlso Not (CInt(_currentForm.EntityTypeID) = TableType.tCustomTable) _
            Then
                'Does this form contain secondary records?
                'Our assumption is that after the main table every other entity is considered a secondary table.
                'We need to check the names.
                For i = 0 To _currentForm.FieldDetailsAndSchemas.Count - 1 Step 1

                    'if this form uses secondary records, then every field in the form will have a table prefix.
                    Dim item As AutoForms.FieldDetailsAndSchema = _currentForm.FieldDetailsAndSchemas(i)
                    If item IsNot Nothing Then

                        'table prefix is the part before the last comma.
                        Dim tablePrefixName As String = MultiTableField.GetTableNameFromDisplayName(item.DisplayName)
                        Dim tType As TableType = ACTFunctions.GetTableTypeFromTableFriendlyName(tablePrefixName)

                        ' The name is swapped to OPPORTUNITY so it matches the entry
                        ' ToggleSecondaryRecordGroup placed in the list.
                        If tType = TableType.tOpportunities Then
                            tablePrefixName = OPPORTUNITY
                        End If

                        ' Fields whose table type equals the main entity are skipped, and any
                        ' other prefix selects its table. Several fields with the same prefix just
                        ' select the same entry again.
                        If Not (CInt(tType) = CInt(_currentForm.EntityTypeID)) Then
                            SelectTableInSecondaryList(tablePrefixName)
                        End If
                    End If
                Next
            End If

            ' The type group is disabled so the main table of an existing form cannot be changed.
            gbType.Enabled = False


            txtTitle.Text = _currentForm.Data.Title
            txtIntroduction.Text = _currentForm.Data.IntroductoryText

            txtConsent.Text = _currentForm.Data.ConsentText
            txtConsent2.Text = _currentForm.Data.ConsentText2
            txtConsent3.Text = _currentForm.Data.ConsentText3

            txtReturnURL.Text = _currentForm.Data.ReturnUrl
            txtReturnURLDescription.Text = _currentForm.Data.ReturnUrlDescription
            txtSubmitText.Text = _currentForm.Data.SubmitButtonText
            txtThankYouMessage.Text = _currentForm.Data.ThankYouMessage

            ' The return URL settings and target are kept in fields rather than shown in controls.
            returnURLSettings = _currentForm.ReturnURLSettings
            temporaryReturnUrlTarget = _currentForm.Data.ReturnUrlTarget

            ' A form with a non-empty StyleID shows frmWarningChanges modally before loading goes
            ' on.
            If _currentForm.StyleID <> String.Empty Then
                Using frm As New frmWarningChanges
                    frm.ShowDialog()
                End Using
            End If

        End If

        ' These run for new and existing forms alike. A Nothing sender means the handler only
        ' refreshes the secondary list and does not touch the combo's enabled state.
        InitializeFirstPageControls()
        rbType_CheckedChanged(Nothing, Nothing)

        SelectTab(TabPageIndex.P1_Start)
        txtName.Select()
        ' Radio changes made earlier in this load reach rbType_CheckedChanged with bSkip still at
        ' its prior value, because it is cleared only here.
        bSkip = False
    End Sub

    ''' <summary>
    ''' Only the four primary types enable the group. For example, with Company checked the list
    ''' gets tContact, tGroup and tOpportunity by enum name, then every combo item. With Other
    ''' checked, the group is disabled and its list is left as it was.
    ''' </summary>
    Private Sub ToggleSecondaryRecordGroup()
        If rbContact.Checked _
        OrElse rbCompany.Checked _
        OrElse rbGroup.Checked _
        OrElse rbOpportunity.Checked _
        Then
            gbSecondaryRecords.Enabled = True

            lstSecondaryRecords.Items.Clear()

            If Not rbContact.Checked Then
                lstSecondaryRecords.Items.Add(TableType.tContact.ToString)
            End If

            If Not rbCompany.Checked Then
                lstSecondaryRecords.Items.Add(TableType.tCompany.ToString)
            End If

            If Not rbGroup.Checked Then
                lstSecondaryRecords.Items.Add(TableType.tGroup.ToString)
            End If

            If Not rbOpportunity.Checked Then
                lstSecondaryRecords.Items.Add(TableType.tOpportunity.ToString)
            End If

            'Add the Custom tables into the list box.
            For Each itm As Object In cboOtherTables.Items
                lstSecondaryRecords.Items.Add(itm)
            Next
            ' DisplayMember lets custom-table objects show their DisplayName, while plain string
            ' entries show as themselves.
            lstSecondaryRecords.DisplayMember = "DisplayName"
        Else
            gbSecondaryRecords.Enabled = False
        End If
    End Sub

    Private Sub rbType_CheckedChanged(sender As Object, e As EventArgs) Handles rbCompany.CheckedChanged, rbContact.CheckedChanged, rbGroup.CheckedChanged, rbOpportunity.CheckedChanged, cboOtherTables.SelectedIndexChanged, rbOther.CheckedChanged
        If bSkip Then Exit Sub

        ToggleSecondaryRecordGroup()

        ' Only rbOther's own change toggles the combo. Other senders leave its enabled state
        ' unchanged.
        If sender Is rbOther Then
            cboOtherTables.Enabled = rbOther.Checked
        End If

    End Sub

    Private Sub InitializeFirstPageControls()

        cboOtherTables.Enabled = rbOther.Checked
        ' Clearing the selection when Other is unchecked means the registration check below fires
        ' only for a real other-table choice.
        If Not rbOther.Checked Then cboOtherTables.SelectedIndex = -1

        If cboOtherTables.SelectedIndex > -1 Then
            ' A selected other table is kept only for RegisteredPaid or RegisteredCloseToRenew
            ' users. Otherwise the selection is reset after a message.
            If CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredPaid OrElse
               CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew _
            Then
                rbOther.Checked = True
            Else
                MessageBox.Show("This option is only available under a paid subscription plan!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                cboOtherTables.SelectedIndex = -1
            End If
        End If

        If rbOther.Checked Then
            ' For an unpaid user with Other checked and a table selected, two messages appear: the
            ' first clears the combo selection, and this one moves the choice back to Contact.
            If Not (CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredPaid OrElse
               CustomerUserStatus.RegistrationType = CustomerStatus.TypeOfRegistration.RegisteredCloseToRenew) Then

                MessageBox.Show("This option is only available under a paid subscription plan!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                rbContact.Checked = True

            End If

        End If
    End Sub

End Class
