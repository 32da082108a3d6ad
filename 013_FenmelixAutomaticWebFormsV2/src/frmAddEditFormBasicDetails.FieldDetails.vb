Imports Fenmelix.ACTExpo

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.Framework.PickLists
Imports Act.Framework.Activities
Imports Act.Framework.Opportunities
Imports Act.Framework.Histories
Imports Act.Framework.Communications
Imports Act.Framework.Users
Imports Act.Shared
Imports Act.Shared.Collections
Imports Act.UI

Partial Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds tempFormItems from scratch, in the order of sltFields.lstTarget. The list
    ''' position i is passed on so grid settings follow that order.
    ''' </summary>
    Private Sub SaveTempFieldInfo()
        Dim i As Integer
        tempFormItems.Clear()

        'The lstTarget has been selected. Use the user's selections to add and populate the array items.
        'sltFields is the selection tool used in the Add/Edit form fields tab.
        'Loop through the selected fields and add them to an array of FieldDetailsAndSchema.
        For i = 0 To sltFields.lstTarget.Items.Count - 1

            ' Every item in lstTarget is expected to be an ACTExpo.MultiTableField.
            Dim mtf As ACTExpo.MultiTableField = sltFields.lstTarget.Items(i)
            Dim FieldItem As New AutoForms.FieldDetailsAndSchema

            'First check to see if layout data has been stored. Layout data is the number of columns a field uses and whether or not a line break follows it.
            'This data is stored indefinitely, if it exists.
            If Me.dicLayoutData.ContainsKey(mtf.DisplayName) Then
                ' Layout is keyed by DisplayName, so a field keeps its column span and line
                ' break across every rebuild of the list. Two target items with the same
                ' display name would share one entry.
                FieldItem.LayoutData = dicLayoutData.Item(mtf.DisplayName)
            Else
                'Assign the number of columns for the field to use. This can be changed on the layout tab. If the field is a memo, make the column span 12, i.e. a full table width.
                FieldItem.LayoutData = New AutoForms.FieldLayoutData
                If Not mtf.FieldDescriptor Is Nothing Then
                    ' Memo fields and the memo-like detail and note columns take the full
                    ' 12-column width. Every other field, including those without a
                    ' descriptor, starts at 6, i.e. half width.
                    If mtf.FieldDescriptor.ACTFieldType = FieldDataType.Memo OrElse IsVirtualMemoField(mtf.FieldDescriptor) Then
                        FieldItem.LayoutData.ColumnSpan = 12
                    Else
                        FieldItem.LayoutData.ColumnSpan = 6
                    End If
                Else
                    FieldItem.LayoutData.ColumnSpan = 6
                End If

                ' Stored on first sight so the layout tab's later changes are found by the
                ' lookup above on the next call.
                dicLayoutData.Add(mtf.DisplayName, FieldItem.LayoutData)

            End If

            'The SLT tool generates a DBFieldDescriptor for each field chosen. If that DBFieldDescriptor is nothing, then the field being worked on is a field
            'which was added from within this tool to relay information directly into a form field.
            'These fields generally don't exist in ACT.
            If mtf.FieldDescriptor Is Nothing Then
                ' A field without a descriptor that matches none of the names below is not
                ' added to tempFormItems at all.
                If mtf.FriendlyColumnName = Plugin.ATTACHMENT Then
                    'This is an attachment field.
                    FieldItem.RealName = mtf.Name
                    FieldItem.DisplayName = mtf.DisplayName
                    FieldItem.FieldType = AutoForms.TypeOfField.Attachment
                    ' Attachment and signature settings are keyed by the MultiTableField
                    ' itself, not by a descriptor, because these fields have none.
                    If Me.dicAttachmentDetails.ContainsKey(mtf) Then FieldItem.AttachmentDetails = Me.dicAttachmentDetails(mtf)
                    Me.GetGridParameters(FieldItem, i)
                    Me.tempFormItems.Add(FieldItem)

                ElseIf mtf.FriendlyColumnName = Plugin.SIGNATURE Then
                    'This is a signature field.
                    FieldItem.RealName = mtf.Name
                    FieldItem.DisplayName = mtf.DisplayName
                    FieldItem.FieldType = AutoForms.TypeOfField.Signature
                    If Me.dicSignatureDetails.ContainsKey(mtf) Then FieldItem.SignatureDetails = Me.dicSignatureDetails(mtf)
                    Me.GetGridParameters(FieldItem, i)
                    Me.tempFormItems.Add(FieldItem)

                ElseIf mtf.DisplayName = String.Format("Contact{0}{1}", " | ", Plugin.FIRSTNAME_PREFIX) Then
                    'This is the special Contact sourced firstname prefix field.
                    FieldItem.RealName = Plugin.FIRSTNAME_PREFIX
                    ' Both names use the bare constant, without the "Contact | " prefix that
                    ' was matched above.
                    FieldItem.DisplayName = Plugin.FIRSTNAME_PREFIX
                    FieldItem.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Text
                    Me.GetGridParameters(FieldItem, i)

                    ' The items come from the named ACT pick list. If that list is missing or
                    ' empty, DropdownItems stays unset.
                    Dim pl As PickList = Plugin.ACTAPPL.ActFramework.PickLists.GetPickListByName("First Name Prefixes")
                    If Not pl Is Nothing Then
                        Dim l As New List(Of String)
                        For Each pli As PickListItem In pl.Items
                            l.Add(pli.Value)
                        Next

                        ' Dropdown items are stored as one string with "~" between items, the
                        ' format every branch in this routine uses.
                        If l.Count > 0 Then FieldItem.DropdownItems = Join(l.ToArray, "~")
                    End If
                    Me.tempFormItems.Add(FieldItem)

                ElseIf mtf.DisplayName = String.Format("Contact{0}{1}", " | ", Plugin.LASTNAME_SUFFIX) Then
                    'This is the special Contact sourced lastname suffix field.
                    FieldItem.RealName = Plugin.LASTNAME_SUFFIX
                    FieldItem.DisplayName = Plugin.LASTNAME_SUFFIX
                    FieldItem.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Text
                    Me.GetGridParameters(FieldItem, i)

                    Dim pl As PickList = Plugin.ACTAPPL.ActFramework.PickLists.GetPickListByName("Last Name Suffixes")
                    If Not pl Is Nothing Then
                        Dim l As New List(Of String)
                        For Each pli As PickListItem In pl.Items
                            l.Add(pli.Value)
                        Next

                        If l.Count > 0 Then FieldItem.DropdownItems = Join(l.ToArray, "~")
                    End If
                    Me.tempFormItems.Add(FieldItem)

                ElseIf mtf.DisplayName = String.Format("Activity{0}{1}", " | ", Plugin.ACTIVITY_DATE) Then
                    'This is the special Activity date field. Opportunities do not store activity data by themselves. Without this, the user would be given the opportunity
                    'details screen to set the date.
                    'Note this date field is a text field, so it will not use ACT's built in date picker. It will also not validate the date format for the user, hence
                    'why this is not a real ACT field. Making it a real ACT field will result in more steps to process both inside this tool as well as during form submission.
                    FieldItem.RealName = Plugin.ACTIVITY_DATE
                    ' Unlike the prefix and suffix fields, the display name keeps its
                    ' "Activity | " prefix.
                    FieldItem.DisplayName = String.Format("Activity{0}{1}", " | ", Plugin.ACTIVITY_DATE)
                    FieldItem.FieldType = AutoForms.TypeOfField.Date
                    Me.GetGridParameters(FieldItem, i)
                    Me.tempFormItems.Add(FieldItem)

                ElseIf mtf.DisplayName = String.Format("Activity{0}{1}", " | ", Plugin.ACTIVITY_TIME) Then
                    'This is the special Activity time field. Opportunities do not store activity data by themselves. Without this, the user would be given the opportunity
                    'details screen to set the time.
                    'Note this time field is a text field, so it will not use ACT's built in time picker. It will not validate the time format for the user, hence
                    'why this is not a real ACT field. Making it a real ACT field will result in more steps to process both inside this tool as well as during form submission.
                    FieldItem.RealName = Plugin.ACTIVITY_TIME
                    FieldItem.DisplayName = String.Format("Activity{0}{1}", " | ", Plugin.ACTIVITY_TIME)
                    FieldItem.FieldType = AutoForms.TypeOfField.Time
                    Me.GetGridParameters(FieldItem, i)
                    Me.tempFormItems.Add(FieldItem)

                ElseIf mtf.DisplayName = String.Format("Activity{0}{1}", " | ", Plugin.ACTIVITY_ALARM) Then
                    'This is the special Activity alarm field. Opportunities do not store activity data by themselves. Without this, the user would be given the opportunity
                    'details screen to set the alarm.
                    'Note this alarm field is a dropdown field which is limited to the list, but has pre-filled items.
                    FieldItem.RealName = Plugin.ACTIVITY_ALARM
                    FieldItem.DisplayName = String.Format("Activity{0}{1}", " | ", Plugin.ACTIVITY_ALARM)
                    FieldItem.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Text
                    ' Fixed list, because these items have no ACT pick list to read from.
                    FieldItem.DropdownItems = "No alarm~0 minutes~5 minutes~10 minutes~15 minutes~30 minutes~1 hour~1 day~5 days~30 days"
                    Me.GetGridParameters(FieldItem, i)
                    Me.tempFormItems.Add(FieldItem)

                End If

            Else

                'The rest are real ACT fields which do exist in ACT.
                FieldItem.RealName = mtf.FieldDescriptor.Name
                FieldItem.DisplayName = mtf.DisplayName
                'The SLT tool returns both the table name and the field name for use in database queries (e.g. "contact.firstname"). We don't need that here
                'and about to start using it for type of field checks, so extract both just the table name and just the column name to make things easier.
                'Note we are using the column name instead of the fieldname just to be extra careful, although in most cases they are the same. 
                Dim safeTableName As String = mtf.FieldDescriptor.TableName.ToLower.Replace("dbo.", "").Replace("tbl_", "")
                Dim safeColumnName As String = mtf.FieldDescriptor.ColumnName.ToLower
                Dim safeFieldName As String = String.Format("{0}.{1}", safeTableName, safeColumnName)

                ' The branches below may still override this type, as the history type branch
                ' does.
                FieldItem.FieldType = Me.GetFieldType(mtf.FieldDescriptor)

                Select Case FieldItem.FieldType
                    Case AutoForms.TypeOfField.Date
                        If Me.dicYearSpans.ContainsKey(mtf.FieldDescriptor) Then FieldItem.YearSpan = Me.dicYearSpans(mtf.FieldDescriptor)

                    Case AutoForms.TypeOfField.Time
                        If Me.dicTimeDetails.ContainsKey(mtf.FieldDescriptor) Then FieldItem.TimeDetails = Me.dicTimeDetails(mtf.FieldDescriptor)

                    Case AutoForms.TypeOfField.MultiselectDropdownLimitedToList, AutoForms.TypeOfField.DropdownLimitedToList_Text, AutoForms.TypeOfField.DropdownLimitedToList_Numeric, AutoForms.TypeOfField.DropdownLimitedToList_Decimal
                        'This is a dropdown field which is limited to its list.
                        'There are some special fields where the list must be always populated by ACT, i.e. those with a one to many relationship. Check for those fields here.
                        'These records don't have picklists in ACT, so provide a pick list which would match the info in ACT.
                        If safeFieldName = "accessor.name" Then
                            Dim l As New List(Of String)
                            'Get userrecords and its linked table Users, filter only active users.
                            For Each u As User In Plugin.ACTAPPL.ActFramework.Users.ActiveUsers
                                ' Only active users are offered, listed by display name and
                                ' sorted further down.
                                l.Add(u.DisplayName)
                            Next
                            'Add the item only if there is at least one item in the list.
                            If l.Count > 0 Then
                                l.Sort()
                                FieldItem.DropdownItems = Join(l.ToArray, "~")
                            End If

                        ElseIf safeFieldName = "historytype.name" Then
                            'Change the field type of history from Dropdown to LimitedtoList
                            FieldItem.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Text
                            'Get all Historyytypes from ACT
                            Dim hist() As HistoryType = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes
                            Dim l As New List(Of String)
                            For Each ht As HistoryType In hist
                                ' Only active, user-recordable types are offered. Names are
                                ' de-duplicated because the type list may repeat a name.
                                If ht.IsActive AndAlso ht.IsUserRecordable AndAlso Not l.Contains(ht.Name) Then
                                    l.Add(ht.Name)
                                End If
                            Next
                            'Add the item only if there is at least one item in the list.
                            If l.Count > 0 Then
                                l.Sort()
                                FieldItem.DropdownItems = Join(l.ToArray, "~")
                            End If

                        ElseIf safeFieldName = "activitypriority.name" Then
                            'add the priority of the activity
                            Dim actPrios() As ActivityPriority = Plugin.ACTAPPL.ActFramework.Activities.GetActivityPriorities(True)
                            Dim l As New List(Of String)
                            ' Priorities keep the order in which the framework returns them;
                            ' unlike the other lists they are not sorted.
                            For Each actp In actPrios
                                l.Add(actp.Name)
                            Next

                            'Add the item only if there is at least one item in the list.
                            If l.Count > 0 Then FieldItem.DropdownItems = Join(l.ToArray, "~")


                        ElseIf safeFieldName = "activitytype.name" Then
                            'Fill dropdowns items use activitytype
                            Dim actType() As ActivityType = Plugin.ACTAPPL.ActFramework.Activities.GetActivityTypes(False)
                            Dim l As New List(Of String)
                            For Each activityTypeItem In actType
                                'Load all activity types 
                                l.Add(activityTypeItem.Name)
                            Next

                            'Add the item only if there is at least one item in the list.
                            If l.Count > 0 Then
                                l.Sort()
                                FieldItem.DropdownItems = Join(l.ToArray, "~")
                            End If

                        ElseIf safeFieldName = "accessor_activity.leadminutes" Then
                            'Provide the pick list items. This list is provided by ACT and shown within ACT without a lookup link, and so has no pick list on the backend.
                            FieldItem.DropdownItems = "No alarm~0 minutes~5 minutes~10 minutes~15 minutes~30 minutes~1 hour~1 day~5 days~30 days"

                        ElseIf safeFieldName = "productservice.name" Then
                            'This is the Product field in the main database. The products are stored in a one to many relationship and do not have a pick list. So get the database and add them.
                            Dim products As ProductList = Plugin.ACTAPPL.ActFramework.Products.GetProducts()
                            Dim l As New List(Of String)
                            For Each p As Product In products
                                l.Add(p.Name)
                            Next
                            If l.Count > 0 Then
                                l.Sort()
                                FieldItem.DropdownItems = Join(l.ToArray, "~")
                            End If

                            'The Product field, like the quantity and price field, have custom grid sizings.
                            Me.GetGridParameters(FieldItem, i)


                        ElseIf safeFieldName = "vwt_opportunity_stage_process.stage" Then
                            'Get a list of all possible stage/process combinations. Do not display the stage name in the list of options, but do store it in the field
                            'when the form is submitted.
                            Dim processes() As Process = Plugin.ACTAPPL.ActFramework.StageManager.ActiveProcesses
                            Dim l As New List(Of String)

                            ' Stage names from all active processes go into one list. A name
                            ' used by several processes appears once per process.
                            For Each p As Process In processes
                                For Each s As Stage In p.Stages
                                    l.Add(s.Name)
                                Next
                            Next
                            If l.Count > 0 Then
                                l.Sort()
                                FieldItem.DropdownItems = Join(l.ToArray, "~")
                            End If

                        Else
                            Me.SetDropdownItemsAndIndividualItemDetails(FieldItem, mtf.FieldDescriptor)

                        End If
                        ' Runs for every limited dropdown, including the special lists above,
                        ' so the length limit comes from the ACT field even when its items do
                        ' not.
                        FieldItem.FieldLength = ACTFunctions.GetStringSizeAttribute(mtf.FieldDescriptor)

                    Case AutoForms.TypeOfField.Dropdown_Text, AutoForms.TypeOfField.MultiselectDropdown, AutoForms.TypeOfField.Dropdown_Numeric, AutoForms.TypeOfField.Dropdown_Decimal
                        'This is a dropdown field which is not limited to its list.
                        'Some durations are provided by ACT without a pick list on the backend, so provide their items here.
                        If safeFieldName = "activity.starttime" AndAlso mtf.FieldDescriptor.DisplayName = "Duration" Then
                            FieldItem.DropdownItems = "0 minutes~5 minutes~10 minutes~15 minutes~30 minutes~45 minutes~1 hour~2 hours~3 hours~8 hours~1 day~5 days~30 days"
                        ElseIf safeFieldName = "history.duration" Then
                            FieldItem.DropdownItems = "15 minutes~30 minutes~45 minutes~1 hour~1 hour 30 minutes~2 hours~2 hours 30 minutes~3 hours~3 hours 30 minutes~4 hours~4 hours 30 minutes"
                        Else
                            Me.SetDropdownItemsAndIndividualItemDetails(FieldItem, mtf.FieldDescriptor)
                        End If
                        ' Free-entry dropdowns get the ACT string size as their limit, the
                        ' same as limited lists.
                        FieldItem.FieldLength = ACTFunctions.GetStringSizeAttribute(mtf.FieldDescriptor)

                    Case AutoForms.TypeOfField.Decimal
                        ' Decimal fields record both the decimal size and the number of digits
                        ' to the left of the point. Numeric fields below only take the left
                        ' digit count.
                        FieldItem.FieldLength = ACTFunctions.GetDecimalSizeAttribute(mtf.FieldDescriptor)
                        FieldItem.NumericLeftDigit = ACTFunctions.GetNumericLeftSizeAttribute(mtf.FieldDescriptor)

                    Case AutoForms.TypeOfField.Numeric
                        FieldItem.NumericLeftDigit = ACTFunctions.GetNumericLeftSizeAttribute(mtf.FieldDescriptor)

                    Case AutoForms.TypeOfField.Text, AutoForms.TypeOfField.DropdownDoNotShowList
                        FieldItem.FieldLength = ACTFunctions.GetStringSizeAttribute(mtf.FieldDescriptor)
                        ' A zero size is replaced only for "Regarding". Other text fields keep
                        ' a length of 0.
                        If FieldItem.FieldLength = 0 Then
                            If FieldItem.DisplayName = "Regarding" Then
                                FieldItem.FieldLength = 256
                            End If
                        End If


                    Case AutoForms.TypeOfField.Email
                        FieldItem.FieldLength = ACTFunctions.GetStringSizeAttribute(mtf.FieldDescriptor)

                        ' The second label is used only when one was set for this descriptor;
                        ' otherwise EmailSecondLabel is left as it is.
                        If Me.dicEmailSecondLabel.ContainsKey(mtf.FieldDescriptor) Then FieldItem.EmailSecondLabel = Me.dicEmailSecondLabel(mtf.FieldDescriptor)

                    Case AutoForms.TypeOfField.URL
                        FieldItem.FieldLength = ACTFunctions.GetStringSizeAttribute(mtf.FieldDescriptor)

                    Case AutoForms.TypeOfField.Checkbox
                        If Me.dicDD.ContainsKey(mtf.FieldDescriptor) Then
                            ' Checkboxes take only the per-item details from dicDD; they get
                            ' no dropdown items.
                            FieldItem.IndividualItemsDetails = Me.dicDD(mtf.FieldDescriptor).IndividualItemsDetails
                        End If

                    Case AutoForms.TypeOfField.Phone
                        If Me.dicPhoneDetails.ContainsKey(mtf.FieldDescriptor) Then
                            FieldItem.PhoneDetails = Me.dicPhoneDetails(mtf.FieldDescriptor)
                        Else
                            ' The default is built fresh each time and is not stored in
                            ' dicPhoneDetails, so it is not remembered between calls.
                            FieldItem.PhoneDetails = Me.GetNewPhoneDetails()
                        End If

                    Case AutoForms.TypeOfField.Memo
                        If Me.dicMemoRowCount.ContainsKey(mtf.FieldDescriptor) Then
                            FieldItem.MemoRowCount = Me.dicMemoRowCount(mtf.FieldDescriptor)
                        Else
                            ' Default of 3 rows, also not stored in dicMemoRowCount.
                            FieldItem.MemoRowCount = 3
                        End If


                End Select

                Me.GetGridParameters(FieldItem, i)

                'Check to see if this is a field which should be disabled.
                If Me.disabledFields.Contains(mtf.FieldDescriptor.Name) Then FieldItem.Disabled = True

                ' Every real field is added, including types that no Case above handles.
                Me.tempFormItems.Add(FieldItem)

            End If

        Next

    End Sub

    'This routine is passed an item for which to fill in the dropdown items and the fielddescriptor pointing to that item.
    'The routine uses the fielddescriptor to find any related pick list and adds the items
    'in the pick list to the dropdown items in the passed field item. If applicable, it also fills in the individual items details.
    'Note this routine will fill a virtual dropdown with items if the origin database has a pick list defined for the field handed to the routine.
    Public Sub SetDropdownItemsAndIndividualItemDetails(ByRef fItem As AutoForms.FieldDetailsAndSchema, fieldDescriptor As Object)
        Dim dropValue As String = vbNullString
        Dim realPL As PickList = Plugin.ACTAPPL.ActFramework.PickLists.GetPickList(fieldDescriptor)

        'If no identifiable list is found, then leave the item as it is.
        If realPL Is Nothing Then
            ' With no pick list, DropdownItems and IndividualItemsDetails are left exactly as
            ' the caller set them.
            Return
        End If

        ' False unless dicDD holds settings for this descriptor, so by default the dropdown
        ' shows pick list values.
        Dim showDescriptions As Boolean

        'First add more details if dicDD contains the item name and pick list alignment.
        If Me.dicDD.ContainsKey(fieldDescriptor) Then
            fItem.IndividualItemsDetails = Me.dicDD(fieldDescriptor).IndividualItemsDetails
            showDescriptions = Me.dicDD(fieldDescriptor).ShowDescriptionsInsteadOfItems
            ' This flag is only set when dicDD holds the descriptor. Otherwise the item keeps
            ' whatever value it already had when the check further down reads it.
            fItem.DoNotSortDropdownItemsWhenDescriptions = Me.dicDD(fieldDescriptor).DoNotSortDropdownItemsWhenDescriptions
        End If

        'Get the pick list items here.
        Dim l As New List(Of Object)
        If showDescriptions Then
            'Use the descriptions.
            For Each pli As PickListItem In realPL.Items
                'Add only if the description does not equal an empty string. Add the description followed by the item value.
                If Not pli.Description = String.Empty Then
                    ' The entry is stored as "Description^Value". Items with an empty
                    ' description are left out of the dropdown entirely in this mode, not
                    ' shown by their value.
                    l.Add(String.Format("{0}^{1}", pli.Description, pli.Value))
                End If
            Next
            ' In description mode each entry starts with its description, so this sort orders
            ' the list by description, with the value only breaking ties.
            If Not fItem.DoNotSortDropdownItemsWhenDescriptions Then
                l.Sort()
            End If
        Else
            'Use the item values. Save the item in the dropdown list.
            For Each pli As PickListItem In realPL.Items
                l.Add(pli.Value)
            Next
        End If

        'Sort the item values unless this is a text pick list. Descriptions are handled above.
        If Not showDescriptions AndAlso Not realPL.Type = PickListType.Text Then
            l.Sort()
        End If

        ' An empty pick list leaves DropdownItems unchanged rather than setting it to an empty
        ' string.
        If l.Count > 0 Then
            fItem.DropdownItems = Join(l.ToArray(), "~")
        End If

    End Sub


    ''' <summary>
    ''' Returns new default phone settings: United States as the default country, with the
    ''' United States and Canada as preferred.
    ''' </summary>
    Private Function GetNewPhoneDetails() As AutoForms.PhoneDetails

        Dim pd As New AutoForms.PhoneDetails
        pd.DefaultCountry = "US"
        pd.PreferredCountries = "US,CA"

        Return pd

    End Function

    ''' <summary>
    ''' Returns True for the activity details, note text and history details columns. These are
    ''' sized like memo fields even though ACT does not type them as Memo.
    ''' </summary>
    Private Function IsVirtualMemoField(f As DBFieldDescriptor) As Boolean
        'This function recieves a DBFieldDescriptor and checks to see if the field value is a memo field equivalent.

        'Set up safe table, column, and fieldnames from the DBFieldDescriptor.
        Dim safeTableName As String = f.TableName.ToLower.Replace("dbo.", "").Replace("tbl_", "")
        Dim safeColumnName As String = f.ColumnName.ToLower
        Dim safeFieldName As String = String.Format("{0}.{1}", safeTableName, safeColumnName)

        If safeFieldName = "activity.details" OrElse safeFieldName = "note.notetext" OrElse safeFieldName = "history.details" Then
            Return True
        End If

        Return False

    End Function

End Class
