' Runs the Next button of a multi-page wizard that builds a web form from selected database fields
' and a few pseudo-fields, and advances from the start page through sub-entity, fields, field
' options and text options. Each page change first asks a Switch_ check and does nothing further
' when it returns False. Leaving the fields page turns the selected items into rows of the grid dg
' through LoadGridWithData. Leaving the field-options page rebuilds tempFormItems in
' SaveTempFieldInfo from those same items and the grid's values. Both steps walk
' sltFields.lstTarget by index and share tempFormItems, dicDD and other per-field dictionaries, so
' the items must keep the same order between the two pages.
Imports Act.Framework.ComponentModel
Imports Act.Framework.PickLists
Imports Act.Framework.Activities
Imports Act.Framework
Imports Act.Shared
Imports System.Windows.Forms
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports Fenmelix.AutomaticWebForms.Choices

Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form


#Region "ClickNext"






    ''' <summary>
    ''' The branch is chosen by the name of the current tab, and each branch advances only when its
    ''' Switch_ check returns True, so a False result leaves the wizard on the same page.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Select Case tcWizard.SelectedTab.Name
            Case P1_Start.Name
                ' Choosing rbOther sends the user to the sub-entity page first; any other choice
                ' skips straight to the fields page.
                If Switch_FromP1() Then


                    If rbOther.Checked Then

                        ' An index of -1 means no table was chosen, so the user stays on the start
                        ' page with focus on the combo box.
                        If cboOtherTables.SelectedIndex = -1 Then
                            MessageBox.Show("You need to select a table for the form!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            cboOtherTables.Focus()
                            Exit Sub
                        End If



                        ' Going forward always enables Previous, since every later page has a page
                        ' before it.
                        btnPrevious.Enabled = True

                        'Set parent of this form**********
                        If _curForm IsNot Nothing Then

                            ' When an existing form is being edited, the parent radio button
                            ' matching the form's parent table type is preselected; any other
                            ' table type leaves the radio buttons as they are.
                            Select Case Data.GetFormParentTableType(_curForm)
                                Case ACTFunctions.TableType.Contact
                                    rbParentContact.Checked = True
                                Case ACTFunctions.TableType.Company
                                    rbParentCompany.Checked = True
                                Case ACTFunctions.TableType.Group
                                    rbParentGroup.Checked = True
                                Case ACTFunctions.TableType.Opportunity
                                    rbParentOpportunity.Checked = True
                            End Select
                        End If

                        SelectTab(TabPageIndex.P2_SubEntity)


                        ' The sub-entity page is set up only while p2SubEntityInitialized is
                        ' False, so its contents are not rebuilt on each pass when that flag is
                        ' set.
                        If p2SubEntityInitialized = False Then
                            InitializeP2SubEntity()
                        End If
                    Else
                        btnPrevious.Enabled = True
                        SelectTab(TabPageIndex.P3_Fields)

                        ' When field changes are not allowed, both add buttons are disabled and
                        ' their EnabledChanged events are routed to Block_Enabled, and the label
                        ' tells the user why adding is off.
                        If _AllowChangesInField = False Then
                            sltFields.btnAddAll.Enabled = False
                            sltFields.btnAdd.Enabled = False

                            AddHandler sltFields.btnAddAll.EnabledChanged, AddressOf Block_Enabled
                            AddHandler sltFields.btnAdd.EnabledChanged, AddressOf Block_Enabled

                            lbAddingIsDisabled.Visible = True
                        End If

                    End If

                End If
            Case P3_Fields.Name
                ' Moving from the fields page to the field-options page builds one
                ' FieldShortDetails per selected item, in the order of the target list, and binds
                ' them to the grid.
                If Switch_P3Fields_P4FieldOptions() Then

                    ' Row order in this list becomes row order in the grid, matching the target
                    ' list index that SaveTempFieldInfo later passes to GetGridParameters.
                    Dim lstFieldShortDetails As New List(Of FieldShortDetails)


                    'Fill in form if wee already been there...
                    If tempFormItems.Count = 0 Then

                        ' tempFormItems is filled only by SaveTempFieldInfo, so an empty list
                        ' means the options page has not been saved yet, and defaults come from
                        ' the form being edited or from the database field itself.
                        Dim i As Integer
                        For i = 0 To sltFields.lstTarget.Items.Count - 1

                            Dim dbfield As DBFieldDescriptor = Nothing

                            'store for later access?
                            Dim myfield As New FieldShortDetails()
                            ' Pseudo-fields are held in the list as strings, and each known one
                            ' uses its constant as both name and display name. Any other item,
                            ' including a string that matches none of these five constants, falls
                            ' to the cast below and must be a DBFieldDescriptor.
                            If TypeOf sltFields.lstTarget.Items(i) Is String AndAlso sltFields.lstTarget.Items(i) = Plugin.ACTNOTE Then
                                myfield.FieldDisplayName = Plugin.ACTNOTE
                                myfield.FieldName = Plugin.ACTNOTE

                            ElseIf TypeOf sltFields.lstTarget.Items(i) Is String AndAlso sltFields.lstTarget.Items(i) = Plugin.ATTACHMENTS Then
                                myfield.FieldDisplayName = Plugin.ATTACHMENTS
                                myfield.FieldName = Plugin.ATTACHMENTS
                            ElseIf TypeOf sltFields.lstTarget.Items(i) Is String AndAlso sltFields.lstTarget.Items(i) = Plugin.FIRSTNAME_PREFIX Then
                                myfield.FieldDisplayName = Plugin.FIRSTNAME_PREFIX
                                myfield.FieldName = Plugin.FIRSTNAME_PREFIX
                            ElseIf TypeOf sltFields.lstTarget.Items(i) Is String AndAlso sltFields.lstTarget.Items(i) = Plugin.ACTIVITY_DATE Then
                                myfield.FieldDisplayName = Plugin.ACTIVITY_DATE
                                myfield.FieldName = Plugin.ACTIVITY_DATE
                            ElseIf TypeOf sltFields.lstTarget.Items(i) Is String AndAlso sltFields.lstTarget.Items(i) = Plugin.ACTIVITY_TIME Then
                                myfield.FieldDisplayName = Plugin.ACTIVITY_TIME
                                myfield.FieldName = Plugin.ACTIVITY_TIME

                            Else


                                dbfield = CType(sltFields.lstTarget.Items(i), DBFieldDescriptor)
                                myfield.FieldDisplayName = dbfield.DisplayName
                                myfield.FieldName = dbfield.Name

                            End If

                            ' With an existing form, fields already on it keep their saved
                            ' settings, while fields newly added to it get default settings.
                            If _curForm IsNot Nothing Then

                                ' A saved empty label falls back to the display name. If no saved
                                ' details are found for the name, the label, mandatory, hidden and
                                ' default values stay unset.
                                If lstCurFieldNames.Contains(myfield.FieldName) Then
                                    Dim detailsAndSchema As FieldDetailsAndSchema = GetFieldDetailsAndSchema(myfield.FieldName, _curForm.FieldDetailsAndSchemas)
                                    If detailsAndSchema IsNot Nothing Then
                                        If detailsAndSchema.Label <> String.Empty Then
                                            myfield.Label = detailsAndSchema.Label
                                        Else
                                            myfield.Label = myfield.FieldDisplayName
                                        End If

                                        myfield.Mandatory = detailsAndSchema.Mandatory
                                        myfield.Hidden = detailsAndSchema.Hidden
                                        myfield.DefaultValue = detailsAndSchema.DefaultValue

                                    End If
                                Else
                                    ' A database field that does not allow empty values starts as
                                    ' mandatory; pseudo-fields have no dbfield and never do.
                                    myfield.Label = myfield.FieldDisplayName
                                    If dbfield IsNot Nothing AndAlso ACTFunctions.GetAllowEmptyAttribute(dbfield) = False Then
                                        myfield.Mandatory = True
                                    End If
                                End If

                            Else

                                '**Create a mandatory field if db field
                                If dbfield IsNot Nothing AndAlso ACTFunctions.GetAllowEmptyAttribute(dbfield) = False Then
                                    ' For a new form the label is not set here; it is copied from
                                    ' the display name column after the grid is bound.
                                    myfield.Mandatory = True
                                End If

                            End If


                            lstFieldShortDetails.Add(myfield)

                            ' Only real database fields get dropdown settings. The entry is
                            ' created once per descriptor and only when GetDropdownListType
                            ' returns a value above zero, so settings chosen earlier survive later
                            ' passes.
                            If dbfield IsNot Nothing Then

                                If Not dicDD.ContainsKey(dbfield) Then
                                    Dim reftype As TypeOfField = GetDropdownListType(dbfield, cboReferenceField.TypeOfField)
                                    If reftype > 0 Then
                                        Dim ddModels As New DropdownDetails(reftype, False, False)
                                        dicDD.Add(dbfield, ddModels)
                                    End If
                                End If

                            End If

                        Next


                        ' The grid is rebound from the list, which replaces any rows shown on an
                        ' earlier pass.
                        LoadGridWithData(lstFieldShortDetails)



                        ' A new form gets its labels by copying each row's FieldDisplayName cell
                        ' into its Label cell, since the loop above never set them for this case.
                        If _curForm Is Nothing Then
                            'create new form (with label)
                            For Each row As DataGridViewRow In dg.Rows
                                row.Cells("Label").Value = row.Cells("FieldDisplayName").Value
                            Next

                        End If

                    Else

                        'Set the display name and readonly display name column
                        Dim i As Integer
                        ' On a return visit, settings from the last save of the options page are
                        ' reapplied by field name, so edits made there are not lost when the user
                        ' goes back and changes the field selection.
                        For i = 0 To sltFields.lstTarget.Items.Count - 1

                            Dim dbfield As DBFieldDescriptor = Nothing

                            'store for later access?
                            Dim myfield As New FieldShortDetails()
                            If TypeOf sltFields.lstTarget.Items(i) Is String AndAlso sltFields.lstTarget.Items(i) = Plugin.ACTNOTE Then
                                myfield.FieldDisplayName = Plugin.ACTNOTE
                                myfield.FieldName = Plugin.ACTNOTE
                            ElseIf TypeOf sltFields.lstTarget.Items(i) Is String AndAlso sltFields.lstTarget.Items(i) = Plugin.ATTACHMENTS Then
                                myfield.FieldDisplayName = Plugin.ATTACHMENTS
                                myfield.FieldName = Plugin.ATTACHMENTS
                            ElseIf TypeOf sltFields.lstTarget.Items(i) Is String AndAlso sltFields.lstTarget.Items(i) = Plugin.FIRSTNAME_PREFIX Then
                                myfield.FieldDisplayName = Plugin.FIRSTNAME_PREFIX
                                myfield.FieldName = Plugin.FIRSTNAME_PREFIX
                            ElseIf TypeOf sltFields.lstTarget.Items(i) Is String AndAlso sltFields.lstTarget.Items(i) = Plugin.ACTIVITY_DATE Then
                                myfield.FieldDisplayName = Plugin.ACTIVITY_DATE
                                myfield.FieldName = Plugin.ACTIVITY_DATE
                            ElseIf TypeOf sltFields.lstTarget.Items(i) Is String AndAlso sltFields.lstTarget.Items(i) = Plugin.ACTIVITY_TIME Then
                                myfield.FieldDisplayName = Plugin.ACTIVITY_TIME
                                myfield.FieldName = Plugin.ACTIVITY_TIME
                            Else


                                dbfield = CType(sltFields.lstTarget.Items(i), DBFieldDescriptor)
                                myfield.FieldDisplayName = dbfield.DisplayName
                                myfield.FieldName = dbfield.Name

                            End If


                            'Does the temp file already contain it?
                            Dim existingField As FieldDetailsAndSchema = GetFieldDetailsAndSchema(myfield.FieldName, tempFormItems)
                            ' A field added since the last save has no saved entry and gets only
                            ' its display name as label, with mandatory and other settings left
                            ' unset.
                            If existingField IsNot Nothing Then

                                'had settings applied (label, mandatory)
                                If existingField.Label <> String.Empty Then
                                    myfield.Label = existingField.Label
                                Else
                                    myfield.Label = myfield.FieldDisplayName
                                End If

                                myfield.Mandatory = existingField.Mandatory
                                myfield.Hidden = existingField.Hidden
                                myfield.DefaultValue = existingField.DefaultValue
                            Else
                                myfield.Label = myfield.FieldDisplayName
                            End If

                            lstFieldShortDetails.Add(myfield)


                        Next

                        LoadGridWithData(lstFieldShortDetails)

                    End If

                    ' The options page is shown only after the grid has been loaded for it.
                    SelectTab(TabPageIndex.P4_FieldOptions)

                End If

            Case P4_FieldOptions.Name

                ' The grid values are saved into tempFormItems before the name check, so they are
                ' kept even when the check fails and the user stays on this page.
                If Switch_P4FieldOptions_P5TextOptions() Then


                    'Save info to tempFormItem
                    SaveTempFieldInfo()

                    ' Each selected field's name must stay unique after spaces, slashes and dashes
                    ' are removed; the user must remove or rename one of any clashing pair before
                    ' moving on.
                    If Not PassTestFieldNameConversion() Then
                        MessageBox.Show("You can't select 2 fields with identical names after spaces, slashes and dashes are removed. Either remove one of the fields or rename it (Tools>Define fields in ACT!).")
                        Return
                    End If

                    SelectTab(TabPageIndex.P5_TextOptions)

                    ' Next is disabled on the text-options page, since this handler has no branch
                    ' for moving beyond it.
                    btnNext.Enabled = False


                End If


            Case P2_SubEntity.Name

                ' From the sub-entity page the wizard goes on to the fields page once its check
                ' passes.
                If Switch_P2SubEntities_P3Fields() Then


                    SelectTab(TabPageIndex.P3_Fields)

                End If

        End Select
    End Sub

    ''' <summary>
    ''' Binds the field list to dg through a DataTable and a BindingSource, so the grid's columns
    ''' take the names of FieldShortDetails properties such as FieldName, Label, Mandatory, Hidden
    ''' and DefaultValue.
    ''' </summary>
    Private Sub LoadGridWithData(ByVal lstFieldShortDetails As List(Of FieldShortDetails))

        'convert list to a table so can add extra column
        Dim table As DataTable = Data.ToDataTable(lstFieldShortDetails)

        Dim bs As New BindingSource
        bs.DataSource = table


        dg.DataSource = bs


        ' FieldName is kept in the table but hidden, and the read-only display name is placed
        ' first, then Label and Mandatory.
        dg.Columns("FieldName").Visible = False
        dg.Columns("FieldDisplayName").HeaderText = "Field Name"
        dg.Columns("FieldDisplayName").DisplayIndex = 0
        dg.Columns("FieldDisplayName").ReadOnly = True
        dg.Columns("Label").DisplayIndex = 1
        dg.Columns("Mandatory").DisplayIndex = 2

        dg.Columns("FieldName").DefaultCellStyle.BackColor = System.Drawing.SystemColors.Control

        dg.Columns("FieldName").Width = 100
        dg.Columns("Label").Width = 100
        dg.Columns("Mandatory").Width = 60
        dg.Columns("Hidden").Width = 60

        ' The generated DefaultValue column is replaced by a combo box column bound to the same
        ' DefaultValue data property.
        dg.Columns.Remove("DefaultValue")

        Dim dgvCmb As New ExpoComboDataGridViewColumn
        dgvCmb.HeaderText = "Default Value"
        dgvCmb.DataPropertyName = "DefaultValue"


        ' Columns.Add returns the new column's index, which is used to size it to fill the
        ' remaining width.
        Dim i As Integer = dg.Columns.Add(dgvCmb)

        dg.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dg.Columns(i).Resizable = DataGridViewTriState.NotSet

        ' The new column is given the removed column's name, so code that finds the DefaultValue
        ' column by name still finds it.
        dg.Columns(i).Name = "DefaultValue"

        ' Sorting is turned off on every column, so clicking a header cannot reorder rows away
        ' from the target list order.
        For Each c As DataGridViewColumn In dg.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next


    End Sub

    ''' <summary>
    ''' Rebuilds tempFormItems from scratch on each call, one entry per selected item in target list
    ''' order, with grid values read through GetGridParameters using the item's index.
    ''' </summary>
    Private Sub SaveTempFieldInfo()
        Dim i As Integer

        tempFormItems.Clear()

        For i = 0 To sltFields.lstTarget.Items.Count - 1


            ' String items are pseudo-fields. A string matching none of the five constants adds no
            ' entry, and every string skips the database-field code below through Continue For.
            If TypeOf sltFields.lstTarget.Items(i) Is String Then

                If sltFields.lstTarget.Items(i) = Plugin.ACTNOTE Then

                    Dim pseudoField As New FieldDetailsAndSchema()
                    ' The note pseudo-field's RealName is its display name with each "! " replaced
                    ' by a single space; its display name keeps the constant unchanged.
                    pseudoField.RealName = Plugin.ACTNOTE.Replace("! ", " ")
                    pseudoField.DisplayName = Plugin.ACTNOTE
                    pseudoField.FieldType = TypeOfField.Note
                    GetGridParameters(pseudoField, i)
                    tempFormItems.Add(pseudoField)

                ElseIf sltFields.lstTarget.Items(i) = Plugin.ATTACHMENTS Then
                    ' An attachment details object is created the first time attachments are
                    ' selected and kept on later calls, so its settings are not reset.
                    If attachmentDetails Is Nothing Then
                        attachmentDetails = New FormAttachmentDetails()
                    End If

                    Dim pseudoField As New FieldDetailsAndSchema()
                    pseudoField.RealName = Plugin.ATTACHMENTS
                    pseudoField.DisplayName = Plugin.ATTACHMENTS
                    pseudoField.FieldType = TypeOfField.Attachment
                    GetGridParameters(pseudoField, i)
                    tempFormItems.Add(pseudoField)

                ElseIf sltFields.lstTarget.Items(i) = Plugin.FIRSTNAME_PREFIX Then

                    Dim pseudoField As New FieldDetailsAndSchema()
                    pseudoField.RealName = Plugin.FIRSTNAME_PREFIX
                    pseudoField.DisplayName = Plugin.FIRSTNAME_PREFIX
                    pseudoField.FieldType = TypeOfField.DropdownLimitedToList_Text

                    GetGridParameters(pseudoField, i)

                    ' Prefix choices come from the pick list named "First Name Prefixes" and are
                    ' joined with "~", so items X and Y give "X~Y". When that list is missing or
                    ' empty, DropdownItems stays unset.
                    Dim pl As PickList = Plugin.ACTAPPL.ActFramework.PickLists.GetPickListByName("First Name Prefixes")

                    If pl IsNot Nothing Then

                        Dim lstItems As New List(Of String)

                        For Each item As PickListItem In pl.Items
                            lstItems.Add(item.Value)
                        Next

                        If lstItems.Count > 0 Then
                            pseudoField.DropdownItems = Join(lstItems.ToArray, "~")
                        End If

                    End If

                    tempFormItems.Add(pseudoField)

                ElseIf sltFields.lstTarget.Items(i) = Plugin.ACTIVITY_DATE Then

                    Dim pseudoField As New FieldDetailsAndSchema()
                    pseudoField.RealName = Plugin.ACTIVITY_DATE
                    pseudoField.DisplayName = Plugin.ACTIVITY_DATE
                    pseudoField.FieldType = TypeOfField.Date

                    GetGridParameters(pseudoField, i)

                    tempFormItems.Add(pseudoField)

                ElseIf sltFields.lstTarget.Items(i) = Plugin.ACTIVITY_TIME Then

                    Dim pseudoField As New FieldDetailsAndSchema()
                    pseudoField.RealName = Plugin.ACTIVITY_TIME
                    pseudoField.DisplayName = Plugin.ACTIVITY_TIME
                    pseudoField.FieldType = TypeOfField.Time

                    GetGridParameters(pseudoField, i)

                    tempFormItems.Add(pseudoField)

                End If
                Continue For

            End If

            'Not a string then create field
            Dim dbfield As DBFieldDescriptor = Nothing

            ' Any non-string item is taken to be a DBFieldDescriptor; DirectCast throws for any
            ' other type.
            dbfield = DirectCast(sltFields.lstTarget.Items(i), DBFieldDescriptor)

            Dim field As New FieldDetailsAndSchema()
            field.RealName = dbfield.Name
            field.DisplayName = dbfield.DisplayName

            ' Builds a lower-case table.column key with every "dbo." and "tbl_" removed. For
            ' example, table "dbo.TBL_Accessor" becomes "dbo.tbl_accessor" after ToLower and then
            ' "accessor", and with column "Name" the key is "accessor.name".
            Dim tableName As String = dbfield.TableName.ToLower.Replace("dbo.", "").Replace("tbl_", "")
            Dim columnName As String = dbfield.ColumnName.ToLower

            Dim tableCol As String = String.Format("{0}.{1}", tableName, columnName)


            ' The type returned by GetFieldType picks the branch below, though some branches then
            ' set the type themselves.
            field.FieldType = GetFieldType(dbfield)

            Select Case field.FieldType

                Case TypeOfField.Date
                    ' A year span or time details are applied only when the user set them for this
                    ' field earlier; otherwise these properties are left at their defaults.
                    If dicYearSpans.ContainsKey(dbfield) Then
                        field.YearSpan = dicYearSpans(dbfield)
                    End If


                Case TypeOfField.Time
                    If dicTimeDetails.ContainsKey(dbfield) Then
                        field.TimeDetails = dicTimeDetails(dbfield)
                    End If

                ' Limited-list dropdowns take their items from the framework for a few known
                ' table.column keys, and from the field's pick list for everything else.
                Case TypeOfField.DropdownLimitedToList_Text, TypeOfField.DropdownLimitedToList_Numeric, TypeOfField.DropdownLimitedToList_Decimal, TypeOfField.MultiselectDropdownLimitedToList

                    If tableCol = "accessor.name" Then

                        'Hard Coded Dropdown items!*************************

                        'Add user dropdown names (active users only, no user groups)
                        Dim lstItems As New List(Of String)

                        ' The user dropdown lists the display names of active users, sorted
                        ' alphabetically and joined with "~".
                        For Each user As Act.Framework.Users.User In Plugin.ACTAPPL.ActFramework.Users.ActiveUsers
                            lstItems.Add(user.DisplayName)
                        Next

                        If lstItems.Count > 0 Then
                            lstItems.Sort()
                            field.DropdownItems = Join(lstItems.ToArray, "~")
                        End If


                    ElseIf tableCol = "historytype.name" Then
                        ' The history type field is forced to a text limited-list dropdown
                        ' whatever type GetFieldType returned. Only active, user-recordable types
                        ' are listed, each name once, sorted.
                        field.FieldType = TypeOfField.DropdownLimitedToList_Text


                        'Get active history types that can be user recorded
                        Dim hts As Act.Framework.Histories.HistoryType() = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes
                        Dim lstItems As New List(Of String)

                        For Each lii As Act.Framework.Histories.HistoryType In hts
                            If lii.IsActive AndAlso lii.IsUserRecordable AndAlso Not lstItems.Contains(lii.Name) Then
                                lstItems.Add(lii.Name)
                            End If
                        Next

                        If lstItems.Count > 0 Then
                            lstItems.Sort()
                            field.DropdownItems = Join(lstItems.ToArray, "~")
                        End If

                    ElseIf tableCol = "activitypriority.name" Then

                        'Get active Activity Priorities
                        Dim aps As Act.Framework.Activities.ActivityPriority() = Plugin.ACTAPPL.ActFramework.Activities.GetActivityPriorities(True)
                        ' Priorities are kept in the order the framework returns them, unlike the
                        ' other framework-sourced lists here, which are sorted.
                        Dim lstItems As New List(Of String)

                        For Each lii As Act.Framework.Activities.ActivityPriority In aps
                            lstItems.Add(lii.Name)
                        Next

                        If lstItems.Count > 0 Then
                            field.DropdownItems = Join(lstItems.ToArray, "~")
                        End If

                    ElseIf tableCol = "activitytype.name" Then

                        'Get active Activity Types
                        Dim ats As Act.Framework.Activities.ActivityType() = Plugin.ACTAPPL.ActFramework.Activities.GetActivityTypes(False)
                        ' Activity type names are listed sorted and joined with "~".
                        Dim lstItems As New List(Of String)

                        For Each lii As Act.Framework.Activities.ActivityType In ats
                            lstItems.Add(lii.Name)
                        Next

                        If lstItems.Count > 0 Then
                            lstItems.Sort()
                            field.DropdownItems = Join(lstItems.ToArray, "~")
                        End If


                    ElseIf tableCol = "accessor_activity.leadminutes" Then

                        'How many minutes before event should meeting reminder alert appear. Implement dropdown list:
                        field.DropdownItems = "No alarm~0 minutes~5 minutes~10 minutes~15 minutes~30 minutes~1 hour~1 day~5 days~30 days"

                    Else
                        ' Pick list items are filled here only when dicDD has an entry for the
                        ' field, so a limited-list field without one gets no DropdownItems.
                        Dim pl As PickList = Plugin.ACTAPPL.ActFramework.PickLists.GetPickList(dbfield)

                        If pl IsNot Nothing Then

                            'Set display as radiobuttons property
                            If dicDD.ContainsKey(dbfield) Then

                                field.DisplayAsRadioButtons = dicDD(dbfield).DisplayAsRadioButtons

                                Dim lstItems As New List(Of String)

                                ' With descriptions shown, only items with a non-empty description
                                ' are listed as "Description^Value", for example "Gold^G". Because
                                ' the description comes first, sorting orders the items by
                                ' description.
                                If dicDD(dbfield).ShowDescriptionsInsteadOfItems Then
                                    'sort by desc
                                    For Each item As PickListItem In pl.Items
                                        If item.Description <> String.Empty Then
                                            lstItems.Add(String.Format("{0}^{1}", item.Description, item.Value))
                                        End If
                                    Next
                                    lstItems.Sort()
                                Else
                                    For Each item As PickListItem In pl.Items
                                        lstItems.Add(item.Value)
                                    Next
                                End If

                                If lstItems.Count > 0 Then
                                    field.DropdownItems = Join(lstItems.ToArray, "~")
                                End If
                            End If
                        End If

                    End If

                    ' The field length comes from the string size attribute for every limited-list
                    ' dropdown, including those with built-in item lists.
                    field.FieldLength = ACTFunctions.GetStringSizeAttribute(dbfield)


                Case TypeOfField.Dropdown_Numeric, TypeOfField.Dropdown_Decimal, TypeOfField.Dropdown_Text, TypeOfField.MultiselectDropdown


                    ' The activity duration is recognised by both its table.column key and the
                    ' display name "Duration", and gets a fixed list of periods.
                    If tableCol = "activity.starttime" AndAlso dbfield.DisplayName = "Duration" Then

                        'duration periods available to the user in ascending order.
                        'Minutes: 0, 5, 10, 15, 30, 45
                        'Hours: 1, 2, 3, 8
                        'Days: 1, 5, 30
                        'Implement as dropdown list:
                        field.DropdownItems = "0 minutes~5 minutes~10 minutes~15 minutes~30 minutes~45 minutes~1 hour~2 hours~3 hours~8 hours~1 day~5 days~30 days"
                    ElseIf tableCol = "history.duration" Then

                        'Duration could be in the range 15 mins - 4.5 hours and therefore requires a dropdown list:
                        'Implement as dropdown list:
                        field.DropdownItems = "15 minutes~30 minutes~45 minutes~1 hour~1 hour 30 minutes~2 hours~2 hours 30 minutes~3 hours~3 hours 30 minutes~4 hours~4 hours 30 minutes"

                    Else

                        ' Unlike the limited-list case, pick list items are filled even without a
                        ' dicDD entry; dicDD only supplies the radio-button choice here.
                        Dim pl As PickList = Plugin.ACTAPPL.ActFramework.PickLists.GetPickList(dbfield)

                        If pl IsNot Nothing Then

                            'Set display as radiobuttons property
                            If dicDD.ContainsKey(dbfield) Then
                                field.DisplayAsRadioButtons = dicDD(dbfield).DisplayAsRadioButtons
                            End If

                            Dim lstItems As New List(Of String)

                            For Each item As PickListItem In pl.Items
                                lstItems.Add(item.Value)
                            Next

                            If lstItems.Count > 0 Then
                                field.DropdownItems = Join(lstItems.ToArray, "~")
                            End If

                        End If
                    End If

                    field.FieldLength = ACTFunctions.GetStringSizeAttribute(dbfield)


                Case TypeOfField.Decimal

                    ' Decimal fields take their length from the decimal size attribute rather than
                    ' the string one.
                    field.FieldLength = ACTFunctions.GetDecimalSizeAttribute(dbfield)

                Case TypeOfField.Text, TypeOfField.DropdownDoNotShowList

                    ' A zero string size is replaced with 256 only for the Regarding field; any
                    ' other field with size 0 stays at 0.
                    field.FieldLength = ACTFunctions.GetStringSizeAttribute(dbfield)

                    'Default none to length of 256
                    If field.FieldLength = 0 Then
                        '256 chars for website - regarding
                        If field.DisplayName = "Regarding" Then
                            field.FieldLength = 256
                        End If
                    End If


                Case TypeOfField.Email

                    field.FieldType = TypeOfField.Email
                    field.FieldLength = ACTFunctions.GetStringSizeAttribute(dbfield)


                    ' A second label for an email field is applied only when one was set for this
                    ' descriptor.
                    If dicEmailSecondLabel.ContainsKey(dbfield) Then
                        field.EmailSecondLabel = dicEmailSecondLabel(dbfield)
                    End If


                Case TypeOfField.URL

                    field.FieldType = TypeOfField.URL
                    field.FieldLength = ACTFunctions.GetStringSizeAttribute(dbfield)

                Case TypeOfField.Checkbox

                    field.FieldType = TypeOfField.Checkbox


                    'Set display as radiobuttons property
                    If dicDD.ContainsKey(dbfield) Then
                        field.DisplayAsRadioButtons = dicDD(dbfield).DisplayAsRadioButtons
                    End If


                Case TypeOfField.Phone

                    field.FieldType = TypeOfField.Phone
                    ' A phone field listed in phoneFieldHideCountry is marked with "1" in
                    ' HideCountryAndUseThisCountryCode; other phone fields leave it unset.
                    If phoneFieldHideCountry.Contains(dbfield) Then
                        field.HideCountryAndUseThisCountryCode = "1"
                    End If


            End Select


            ' Grid values for row i are read after the type-specific setup.
            GetGridParameters(field, i)

            ' disabledFields is checked by field name, not by descriptor, and only database fields
            ' reach this check, because pseudo-fields skip it through Continue For.
            If disabledFields.Contains(dbfield.Name) Then
                field.Disabled = True
            End If

            tempFormItems.Add(field)

        Next

    End Sub

#End Region


End Class
