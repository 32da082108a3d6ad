' Fills a copy of a PDF form template with data from the record open in the current Act view and
' its linked records, then saves it under a name built from a naming convention. GenerateDocument
' drives the sequence. InitializeSourceRecords picks the contact, company, group, opportunities
' and products, asking the user through dialogs when several match. GetSourceRecordData turns
' template fields into values in dictionaryMergeField_Data, GetNewNameBasedOnNamingConvention
' builds the output path, and MergeData writes the values into the form fields. The record
' properties and that dictionary are shared state, so these steps must run in this order on one
' instance.
Imports Act
Imports Act.Framework
Imports Act.Framework.Companies
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Shared.Collections
Imports Fenmelix.ACTExpo
Imports Fenmelix.ActExpo.ACTFunctions
Imports System.ComponentModel
Imports System.Text.RegularExpressions

''' <summary>
''' One instance carries the template, the resolved records, the collected values and the output
''' path from step to step. AddMergeFieldValue never overwrites an existing key, so values from an
''' earlier run would stay in dictionaryMergeField_Data.
''' </summary>
Public Class Merge

#Region "CONSTRUCTOR"

    ''' <summary>
    ''' The template is kept in pdf. MergeData never saves into its file, only into a temporary copy
    ''' of it.
    ''' </summary>
    Public Sub New(template As ExpoPDF)
        pdf = template
    End Sub

#End Region

#Region "PUBLIC FUNCTIONS"

    ''' <summary>
    ''' Generate the new document
    ''' </summary>
    Function GenerateDocument() As Boolean
        'Step 1: Initialize the source record and all the other different records that may be needed for this merge 
        If InitializeSourceRecords() Then
            'Step 2: Get the data for the source record and all the other different records that may be needed for this merge
            GetSourceRecordData()

            'Step 3: Get the save folder either if a default folder has been set in the autonumber or, in the settings.
            Dim settingsfolder As String = Nothing
            ' An autonumber's own default location wins over the DOCUMENT_FOLDER setting; an empty
            ' location falls back to the setting.
            If AutoNumber IsNot Nothing AndAlso AutoNumber.DefaultDocumentLocation <> String.Empty Then
                settingsfolder = AutoNumber.DefaultDocumentLocation
            Else
                settingsfolder = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DOCUMENT_FOLDER)
            End If

            'Step 4: Get the name of the file, based on the naming convention
            outputfilename = GetNewNameBasedOnNamingConvention(settingsfolder)
            ' GetNewNameBasedOnNamingConvention returns an empty string when the convention
            ' resolves to nothing after illegal characters are removed, because it only adds the
            ' folder and extension to a non-empty name.
            If outputfilename = String.Empty Then
                MessageBox.Show("The merged file name would be empty, based on your naming convention. Please check your naming convention.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                'Step 5: Merge the data to the new PDF
                If MergeData(outputfilename) Then
                    'Increment autonumber
                    If AutoNumber IsNot Nothing AndAlso autoNumberWasUsed Then
                        ' The counter advances only when autoNumberWasUsed is set and only after a
                        ' successful save. GetSourceRecordData sets that flag when an autonumber
                        ' placeholder was filled without a replacement value, so a failed or
                        ' cancelled merge leaves NextNumber unchanged.
                        If AutoNumber.NextNumber <> String.Empty Then
                            Dim len As Integer = AutoNumber.NextNumber.Length
                            ' The number keeps its width. For NextNumber "0041", len is 4, CDbl
                            ' gives 41, plus one gives "42", and the padding below restores
                            ' "0042"; "0999" becomes "1000" with no padding needed. NextNumber
                            ' must be numeric text, since CDbl throws otherwise.
                            Dim num As String = CStr(CDbl(AutoNumber.NextNumber) + 1)

                            If num.Length < len Then
                                num = New String("0"c, len - num.Length) & num
                            End If

                            AutoNumber.NextNumber = num
                        End If
                    End If

                    ' Returns True once the file is saved. Attaching the file to a record is not
                    ' part of this method.
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            ' InitializeSourceRecords returns False when the user cancels an opportunity or
            ' product selection, so no data is gathered and no file is written.
            Return False
        End If
    End Function

#End Region

#Region "PROTECTED FUNCTIONS"

#Region "MERGE DATA"

    ''' <summary>
    ''' Records the saved file as a history on the record currently shown, attached according to the
    ''' template's Attachment setting. Returns True on success. When the file does not exist or an
    ''' exception occurs, it returns the Boolean default False, and only the exception case fills
    ''' errorMessage.
    ''' </summary>
    Friend Function AttachDocumentToCurrentRecord(outputFilename As String, ByRef errorMessage As String) As Boolean
        Dim history As Framework.Histories.History = Nothing
        Dim attachment As Framework.SupplementalFiles.Attachment = Nothing
        Dim attachmentName As String

        'Step 1: Create history record and set default value
        Dim mergedFileInfo As New System.IO.FileInfo(outputFilename)

        If mergedFileInfo.Exists Then
            Try
                history = ACTAPPL.ActFramework.Histories.CreateHistory()
                history.ActivityClearedId = Nothing
                history.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
                history.IsPrivate = False
                history.StartTime = Date.Now
                history.EndTime = Date.Now
                history.Regarding = mergedFileInfo.Name

                ' Strips the directory and any slashes from the full path, leaving just the file
                ' name: "C:\Docs\Quote.pdf" becomes "Quote.pdf".
                attachmentName = mergedFileInfo.FullName.Replace(mergedFileInfo.DirectoryName, "").Replace("//", "").Replace("\", "")
                ' The four settings pair one of two attachment kinds, CreateAttachment or
                ' CreateShortcutAttachment, with one of two history types: Attachment for the
                ' document variants and File for the history variants. Any other value leaves
                ' attachment and HistoryType unset.
                Select Case CType(pdf.Settings.SavedSettings.Attachment, ExpoPDFSettings.AttachmentEnum)
                    Case ExpoPDFSettings.AttachmentEnum.DocumentsAsFile
                        attachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(Framework.SupplementalFiles.AttachmentMate.Standard, outputFilename, attachmentName, False)
                        history.HistoryType = New Framework.Histories.HistoryType(Framework.Histories.SystemHistoryType.Attachment)
                    Case ExpoPDFSettings.AttachmentEnum.DocumentsAsShortcut
                        attachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateShortcutAttachment(Framework.SupplementalFiles.AttachmentMate.Standard, outputFilename, attachmentName, False)
                        history.HistoryType = New Framework.Histories.HistoryType(Framework.Histories.SystemHistoryType.Attachment)
                    Case ExpoPDFSettings.AttachmentEnum.HistoryAsFile
                        attachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(Framework.SupplementalFiles.AttachmentMate.Standard, outputFilename, attachmentName, False)
                        history.HistoryType = New Framework.Histories.HistoryType(Framework.Histories.SystemHistoryType.File)
                    Case ExpoPDFSettings.AttachmentEnum.HistoryAsShortcut
                        attachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateShortcutAttachment(Framework.SupplementalFiles.AttachmentMate.Standard, outputFilename, attachmentName, False)
                        history.HistoryType = New Framework.Histories.HistoryType(Framework.Histories.SystemHistoryType.File)
                End Select
                history.Attachment = attachment

                ' The history is linked to exactly the one record under focus, whose table is read
                ' from the current view. A view outside these four tables leaves the history
                ' without a linked record list.
                Dim associateRecord0 = New Guid() {CType(GetCurrentRecord(ACTAPPL).ID, Guid)}
                Select Case GetTableFromView(ACTAPPL)
                    Case ACTFunctions.TableType.Contact
                        history.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, associateRecord0)
                    Case ACTFunctions.TableType.Company
                        history.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, associateRecord0)
                    Case ACTFunctions.TableType.Group
                        history.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, associateRecord0)
                    Case ACTFunctions.TableType.Opportunity
                        history.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, associateRecord0)
                End Select

                ' Exceptions from any step, including Update, are caught below and reported
                ' through errorMessage.
                history.Update()


                Return True
            Catch ex As Exception
                errorMessage = ex.Message
            End Try
        End If
    End Function

    ''' <summary>
    ''' Writes the collected values into a temporary copy of the template and saves it as
    ''' outputFile. The template file itself is never saved into, and the copy is deleted afterwards
    ''' whether or not the save succeeded. Returns True only when Save completes.
    ''' </summary>
    Private Function MergeData(outputFile As String) As Boolean
        '1: Create a copy of the pdf
        Dim copyFilePath As String = IO.Path.Combine(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULTFORM_FOLDER), IO.Path.GetRandomFileName())

        Dim t As New IO.FileInfo(pdf.FilePath)

        Dim pdf_copy As ExpoPDF = Nothing
        Dim fi_copy As IO.FileInfo = Nothing

        Try
            ' Passing True lets CopyTo replace a file with the same random name. Any copy or load
            ' error is shown to the user and ends the merge with False.
            fi_copy = t.CopyTo(copyFilePath, True)

            If fi_copy.Exists Then
                pdf_copy = New ExpoPDF(fi_copy.FullName, pdf.Settings.FilePath)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        If pdf_copy Is Nothing Then Return False

        ' Each field of the loaded copy is looked up in dictionaryMergeField_Data. Fields with no
        ' entry keep whatever the template already contains.
        For Each field As MergeField In pdf_copy.Settings.FieldDictionary.Fields
            If dictionaryMergeField_Data.ContainsKey(field) Then
                Dim value As Object = dictionaryMergeField_Data.Item(field)
                ' Text boxes take any non-null value. DateTime values are formatted by the Act
                ' field type: date or datetime gives a short date, memo the full ToString, time a
                ' short time, and any other type leaves the box unchanged. Every other value is
                ' written through ToString.
                If field.FieldType = MergeField.FieldTypeEnum.TextBox AndAlso value IsNot Nothing Then
                    If TypeOf value Is DateTime Then
                        Dim displayType = field.GetActField.ACTFieldType
                        Dim result As Boolean = displayType = Framework.Database.FieldDataType.datetime OrElse displayType = Framework.Database.FieldDataType.date
                        If result Then
                            DirectCast(field.GetPdfField, Syncfusion.Pdf.Parsing.PdfLoadedTextBoxField).Text = CDate(value).ToShortDateString
                        Else
                            result = displayType = Framework.Database.FieldDataType.memo
                            If result Then
                                DirectCast(field.GetPdfField, Syncfusion.Pdf.Parsing.PdfLoadedTextBoxField).Text = value.ToString
                            Else
                                result = displayType = Framework.Database.FieldDataType.time
                                If result Then
                                    DirectCast(field.GetPdfField, Syncfusion.Pdf.Parsing.PdfLoadedTextBoxField).Text = CDate(value).ToShortTimeString
                                End If
                            End If
                        End If
                    Else
                        DirectCast(field.GetPdfField, Syncfusion.Pdf.Parsing.PdfLoadedTextBoxField).Text = value.ToString
                    End If
                Else
                    ' Check boxes and radio buttons accept strings or Booleans. "No", "0" and
                    ' "false" in any case uncheck the box, and another non-empty string such as
                    ' "yes" or "X" checks it. An empty string, or a value of another type, leaves
                    ' the state as it is in the template.
                    If field.FieldType = MergeField.FieldTypeEnum.Checkbox OrElse
                       field.FieldType = MergeField.FieldTypeEnum.RadioButton Then
                        If TypeOf value Is String Then
                            Dim checked As String = value.ToString.ToLower
                            If checked = "no" OrElse checked = "0" OrElse checked = "false" Then
                                DirectCast(field.GetPdfField, Syncfusion.Pdf.Parsing.PdfLoadedCheckBoxField).Checked = False
                            ElseIf value <> String.Empty Then
                                DirectCast(field.GetPdfField, Syncfusion.Pdf.Parsing.PdfLoadedCheckBoxField).Checked = True
                            End If
                        Else
                            If TypeOf value Is Boolean Then
                                Dim checked As Boolean = CBool(value)
                                DirectCast(field.GetPdfField, Syncfusion.Pdf.Parsing.PdfLoadedCheckBoxField).Checked = checked
                            End If
                        End If
                    Else
                        ' Drop-downs select the first item whose text equals the value, ignoring
                        ' case. When no item matches, the template's selection stays.
                        If field.FieldType = MergeField.FieldTypeEnum.Dropdown Then
                            If TypeOf value Is String Then
                                Dim dropDown As Syncfusion.Pdf.Parsing.PdfLoadedComboBoxField = field.GetPdfField
                                For Each item As Syncfusion.Pdf.Parsing.PdfLoadedListItem In dropDown.Values
                                    If item.Text <> String.Empty AndAlso value.ToString <> String.Empty AndAlso item.Text.ToLower.Trim = value.ToString.ToLower Then
                                        dropDown.SelectedValue = item.Text
                                        Exit For
                                    End If
                                Next
                            End If
                        Else
                            ' List boxes first collect the item texts to select. With
                            ' multi-select, "Red;blue" is split into "Red" and "blue", and items
                            ' "Red" and "Blue" both match after lowercasing and trimming. With
                            ' single select, every item equal to the whole value is collected. An
                            ' empty set leaves the selection unchanged.
                            If field.FieldType = MergeField.FieldTypeEnum.List Then
                                If TypeOf value Is String Then
                                    Dim listBox As Syncfusion.Pdf.Parsing.PdfLoadedListBoxField = field.GetPdfField
                                    Dim list As New List(Of String)
                                    If listBox.MultiSelect Then
                                        Dim listvalues As New List(Of String)

                                        If value.ToString.Contains(";") Then
                                            listvalues.AddRange(value.ToString.Split(";"c))
                                        Else
                                            listvalues.Add(value.ToString)
                                        End If

                                        For Each item As Syncfusion.Pdf.Parsing.PdfLoadedListItem In listBox.Values
                                            For Each itm As String In listvalues
                                                If item.Text <> String.Empty AndAlso itm <> String.Empty AndAlso item.Text.ToLower.Trim = itm.ToLower.Trim Then
                                                    list.Add(item.Text)
                                                    Exit For
                                                End If
                                            Next
                                        Next
                                    Else
                                        For Each item As Syncfusion.Pdf.Parsing.PdfLoadedListItem In listBox.Values
                                            If item.Text <> String.Empty AndAlso value.ToString <> String.Empty AndAlso item.Text.ToLower.Trim = value.ToString.ToLower Then
                                                list.Add(item.Text)
                                            End If
                                        Next
                                    End If

                                    If list.Count > 0 Then
                                        listBox.SelectedValue = list.ToArray
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        Try
            ' Called once, after all fields are set and just before Save, on the copy's form.
            pdf_copy.PdfLoadedDocument.Form.SetDefaultAppearance(False)
            pdf_copy.PdfLoadedDocument.Save(outputFile)

            ' Assigning to the function name sets the return value only after Save succeeds; a
            ' failed save falls through and returns False.
            MergeData = True
        Catch ex As Exception

        End Try

        ' Deletes the temporary copy in every path that loaded it; a failed delete does not change
        ' the result.
        Try
            If fi_copy IsNot Nothing Then
                fi_copy.Delete()
            End If
        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "SOURCE RECORD AND OTHER LINKED RECORDS RETRIEVAL"

    ''' <summary>
    ''' Decides which records feed the merge. It starts from the record shown in the current view
    ''' and fetches linked records only when the template has merge fields for their table.
    ''' Opportunity and product lists come from selection dialogs, and cancelling one makes this
    ''' return False. Views not listed leave every record unset and return True.
    ''' </summary>
    Private Function InitializeSourceRecords() As Boolean
        Dim success As Boolean = True

        Select Case ACTFunctions.GetCurrentViewType(ACTAPPL)
            Case ACTFunctions.ViewType.Contacts, ACTFunctions.ViewType.ContactDetails
                Contact = ACTAPPL.ApplicationState.CurrentContact

                ' Contact view example: a template with company and product fields but no group or
                ' opportunity fields loads Company, then calls GetOpportunitiesFromContact with
                ' Nothing for opportunities, so only Products is replaced.
                If pdf.CompanyMergeFields.Count > 0 Then Company = GetCompanyFromContact(Contact)

                If pdf.GroupMergeFields.Count > 0 Then Group = GetGroupFromContact(Contact)

                If pdf.OpportunityMergeFields.Count > 0 Then
                    If pdf.ProductMergeFields.Count > 0 Then
                        success = GetOpportunitiesFromContact(Contact, Opportunities, Products)
                    Else
                        success = GetOpportunitiesFromContact(Contact, Opportunities, Nothing)
                    End If
                Else
                    If pdf.ProductMergeFields.Count > 0 Then
                        success = GetOpportunitiesFromContact(Contact, Nothing, Products)
                    End If
                End If

            Case ACTFunctions.ViewType.Companies, ACTFunctions.ViewType.CompanyDetails
                Company = ACTAPPL.ApplicationState.CurrentCompany

                ' Company and group views have no direct contact, so the group or company is
                ' reached through the contact picked here. It stays Nothing when no contact is
                ' found or the choice is cancelled.
                If pdf.ContactMergeFields.Count > 0 Then Contact = GetContactFromCompany(Company)

                If pdf.GroupMergeFields.Count > 0 Then
                    If Contact IsNot Nothing Then
                        Group = GetGroupFromContact(Contact)
                    End If
                End If

                If pdf.OpportunityMergeFields.Count > 0 Then
                    If pdf.ProductMergeFields.Count > 0 Then
                        success = GetOpportunitiesFromCompany(Company, Opportunities, Products)
                    Else
                        success = GetOpportunitiesFromCompany(Company, Opportunities, Nothing)
                    End If
                Else
                    If pdf.ProductMergeFields.Count > 0 Then
                        success = GetOpportunitiesFromCompany(Company, Nothing, Products)
                    End If
                End If

            Case ACTFunctions.ViewType.Groups, ACTFunctions.ViewType.GroupDetails
                Group = ACTAPPL.ApplicationState.CurrentGroup

                If pdf.ContactMergeFields.Count > 0 Then Contact = GetContactFromGroup(Group)

                If pdf.CompanyMergeFields.Count > 0 Then
                    If Contact IsNot Nothing Then
                        Company = GetCompanyFromContact(Contact)
                    End If
                End If

                If pdf.OpportunityMergeFields.Count > 0 Then
                    If pdf.ProductMergeFields.Count > 0 Then
                        success = GetOpportunitiesFromGroup(Group, Opportunities, Products)
                    Else
                        success = GetOpportunitiesFromGroup(Group, Opportunities, Nothing)
                    End If
                Else
                    If pdf.ProductMergeFields.Count > 0 Then
                        success = GetOpportunitiesFromGroup(Group, Nothing, Products)
                    End If
                End If

            Case ACTFunctions.ViewType.Opportunities, ACTFunctions.ViewType.OpportunityDetails
                ' A fresh list replaces the default, so the current opportunity is always row 1
                ' for opportunity fields and for the naming convention.
                Opportunities = New List(Of Opportunity)()
                Opportunities.Add(ACTAPPL.ApplicationState.CurrentOpportunity)

                If pdf.ContactMergeFields.Count > 0 Then Contact = GetContactFromOpportunity(Opportunities(0))

                ' Company and group prefer the chosen contact's links and fall back to the
                ' opportunity's own links when no contact was resolved.
                If pdf.CompanyMergeFields.Count > 0 Then
                    If Contact IsNot Nothing Then
                        Company = GetCompanyFromContact(Contact)
                    Else
                        Company = GetCompanyFromOpportunity(Opportunities(0))
                    End If
                End If

                If pdf.GroupMergeFields.Count > 0 Then
                    If Contact IsNot Nothing Then
                        Group = GetGroupFromContact(Contact)
                    Else
                        Group = GetGroupFromOpportunity(Opportunities(0))
                    End If
                End If

                If pdf.ProductMergeFields.Count > 0 Then
                    ' Products here are read from the current opportunity directly rather than
                    ' through the sales dialog used by the other views.
                    success = GetProductsFromOpportunity(ACTAPPL.ApplicationState.CurrentOpportunity,
                                                             Products)
                End If
        End Select

        Return success
    End Function

    ''' <summary>
    ''' Try to find the contact associated to the company entered.
    ''' If there is more than one contact associated, then show a frmRecords to select the right record.
    ''' </summary>
    Private Function GetContactFromCompany(company As Company) As Contact
        ' Resolves one contact from the company. No contacts gives Nothing, a single contact is
        ' taken as it is, and several open frmRecords sorted by full name, where cancelling also
        ' gives Nothing.
        Dim returnedContact As Contact = Nothing

        Dim contact_fieldid = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME", Framework.MutableEntities.FieldNameType.Unknown)
        Dim sortContactList As SortCriteria() = {New SortCriteria(contact_fieldid, ListSortDirection.Ascending)}

        'NOTE: The single company record is automatically considered a companies record for the GetContactsFromCompanies method!!!!
        Dim contacts As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsFromCompanies(ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(company),
                                                                                                 sortContactList)

        If contacts.Count = 1 Then
            returnedContact = contacts(0)
        ElseIf contacts.Count > 1 Then
            Dim selectRecordForm = New frmRecords(contacts, ACTFunctions.TableType.Contact, ACTFunctions.TableType.Company)

            If selectRecordForm.ShowDialog() = DialogResult.OK Then
                returnedContact = selectRecordForm.ReturnedRecord
            End If
        End If

        Return returnedContact
    End Function

    ''' <summary>
    ''' Try to find the contact associated to the group entered.
    ''' If there is more than one contact associated, then show a frmRecords to select the right record.
    ''' </summary>
    Private Function GetContactFromGroup(group As Groups.Group) As Contact
        ' Same rule as GetContactFromCompany, with the group's contacts as the candidates.
        Dim returnedContact As Contact = Nothing

        Dim contact_fieldid = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME", Framework.MutableEntities.FieldNameType.Unknown)
        Dim sortContactList As SortCriteria() = {New SortCriteria(contact_fieldid, ListSortDirection.Ascending)}

        Dim groups As GroupList = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(group)
        Dim contacts As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsFromGroups(groups, sortContactList)

        If contacts.Count = 1 Then
            returnedContact = contacts(0)
        ElseIf contacts.Count > 1 Then
            Dim selectRecordForm = New frmRecords(contacts, ACTFunctions.TableType.Contact, ACTFunctions.TableType.Group)

            If selectRecordForm.ShowDialog() = DialogResult.OK Then
                returnedContact = selectRecordForm.ReturnedRecord
            End If
        End If

        Return returnedContact
    End Function

    ''' <summary>
    ''' Try to find the contact associated to the opportunity entered.
    ''' If there is more than one contact associated, then show a frmRecords to select the right record.
    ''' </summary>
    Private Function GetContactFromOpportunity(opportunity As Opportunity) As Contact
        ' Same rule again, with the contacts linked to the opportunity's ID.
        Dim returnedContact As Contact = Nothing

        Dim contact_fieldid = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME", Framework.MutableEntities.FieldNameType.Unknown)
        Dim sortContactList As SortCriteria() = {New SortCriteria(contact_fieldid, ListSortDirection.Ascending)}

        Dim contacts As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsFromOpportunity(opportunity.ID,
                                                                                                   sortContactList)

        If contacts.Count = 1 Then
            returnedContact = contacts(0)
        ElseIf contacts.Count > 1 Then
            Dim selectRecordForm = New frmRecords(contacts, ACTFunctions.TableType.Contact, ACTFunctions.TableType.Opportunity)

            If selectRecordForm.ShowDialog() = DialogResult.OK Then
                returnedContact = selectRecordForm.ReturnedRecord
            End If
        End If

        Return returnedContact
    End Function

    ''' <summary>
    ''' Try to find the company associated to the contact entered.
    ''' </summary>
    Private Function GetCompanyFromContact(contact As Contact) As Company
        ' A contact with an empty CompanyID has no linked company and yields Nothing. The ID
        ' lookup reads Me.Contact; every call in InitializeSourceRecords passes that same property
        ' as contact.
        Dim returnedCompany As Company = Nothing

        If contact.CompanyID <> Guid.Empty Then
            Dim Companies As CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, {Me.Contact.CompanyID})
            If Companies.Count > 0 Then
                returnedCompany = Companies.Item(0)
            End If
        End If

        Return returnedCompany
    End Function

    ''' <summary>
    ''' Try to find the company associated to the opportunity entered.
    ''' If there is more than one company associated, then show a frmRecords to select the right record.
    ''' </summary>
    Private Function GetCompanyFromOpportunity(opportunity As Opportunity) As Company
        ' Candidates are the companies linked to the opportunity, sorted by name, and the same
        ' one-or-pick rule as the contact lookups applies.
        Dim returnedCompany As Company = Nothing

        Dim company_fieldid = ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor("TBL_COMPANY.NAME", Framework.MutableEntities.FieldNameType.Unknown)
        Dim sortCompanyList As SortCriteria() = {New SortCriteria(company_fieldid, ListSortDirection.Ascending)}

            Dim companies As CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByStaticOpportunity(opportunity, sortCompanyList)

            If companies.Count = 1 Then
                returnedCompany = companies(0)
            ElseIf companies.Count > 1 Then
                Dim selectRecordForm = New frmRecords(companies, ACTFunctions.TableType.Company, ACTFunctions.TableType.Opportunity)

                If selectRecordForm.ShowDialog() = DialogResult.OK Then
                    returnedCompany = selectRecordForm.ReturnedRecord
                End If
            End If

        Return returnedCompany
    End Function

    ''' <summary>
    ''' Try to find the group associated to the contact entered.
    ''' If there is more than one group associated, then show a frmRecords to select the right record.
    ''' </summary>
    Private Function GetGroupFromContact(contact As Contact) As Groups.Group
        ' Candidates are the groups the contact belongs to, sorted by name. None gives Nothing,
        ' one is used directly, and several go to frmRecords.
        Dim returnedGroup As Groups.Group = Nothing

        Dim group_fieldid = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME", Framework.MutableEntities.FieldNameType.Unknown)
        Dim sortGroupList As SortCriteria() = {New SortCriteria(group_fieldid, ListSortDirection.Ascending)}

        Dim groups As GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByStaticContact(contact,
                                                                                        sortGroupList)

        If groups.Count = 1 Then
            returnedGroup = groups(0)
        ElseIf groups.Count > 1 Then
            Dim selectRecordForm = New frmRecords(groups, ACTFunctions.TableType.Group, ACTFunctions.TableType.Contact)

            If selectRecordForm.ShowDialog() = DialogResult.OK Then
                returnedGroup = selectRecordForm.ReturnedRecord
            End If
        End If
        Return returnedGroup
    End Function

    ''' <summary>
    ''' Try to find the group associated to the opportunity entered.
    ''' If there is more than one group associated, then show a frmRecords to select the right record.
    ''' </summary>
    Private Function GetGroupFromOpportunity(ByVal opp As Framework.Opportunities.Opportunity) As Groups.Group
        ' Same as GetGroupFromContact, with the opportunity's groups as the candidates.
        Dim returnedGroup As Groups.Group = Nothing

        Dim group_fieldid = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME", Framework.MutableEntities.FieldNameType.Unknown)
        Dim sortGroupList As SortCriteria() = {New SortCriteria(group_fieldid, ListSortDirection.Ascending)}

        Dim groups As GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByStaticOpportunity(opp, sortGroupList)

        If groups.Count = 1 Then
            returnedGroup = groups(0)
        ElseIf groups.Count > 1 Then
            Dim selectRecordForm = New frmRecords(groups, ACTFunctions.TableType.Group, ACTFunctions.TableType.Opportunity)

            If selectRecordForm.ShowDialog() = DialogResult.OK Then
                returnedGroup = selectRecordForm.ReturnedRecord
            End If
        End If
        Return returnedGroup
    End Function

#Region "OPPORTUNITY AND PRODUCT"

    ''' <summary>
    ''' Shows frmSales for contacts, passing this Merge instance. Results are copied into the ByRef
    ''' lists only where the caller passed a list; a Nothing argument means that kind is not wanted
    ''' and stays Nothing. Any dialog result other than Yes returns False, which stops the merge.
    ''' </summary>
    Private Function GetOpportunitiesFromContact(contact As Contact, ByRef Opportunities As List(Of Opportunity), ByRef Products As List(Of OpportunityProduct)) As Boolean
        Dim frm As New frmSales(ACTFunctions.TableType.Contact, Me)

        If frm.ShowDialog() = DialogResult.Yes Then
            If Opportunities IsNot Nothing Then
                Opportunities = frm.ReturnedOppList
            End If

            If Products IsNot Nothing Then
                Products = frm.ReturnedProductList
            End If
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Company counterpart of GetOpportunitiesFromContact, with the same ByRef and cancellation
    ''' rules.
    ''' </summary>
    Private Function GetOpportunitiesFromCompany(company As Company, ByRef Opportunities As List(Of Opportunity), ByRef Products As List(Of OpportunityProduct)) As Boolean
        Dim frm As New frmSales(ACTFunctions.TableType.Company, Me)

        If frm.ShowDialog() = DialogResult.Yes Then
            If Opportunities IsNot Nothing Then
                Opportunities = frm.ReturnedOppList
            End If

            If Products IsNot Nothing Then
                Products = frm.ReturnedProductList
            End If
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Group counterpart of GetOpportunitiesFromContact, with the same ByRef and cancellation
    ''' rules.
    ''' </summary>
    Private Function GetOpportunitiesFromGroup(group As Groups.Group, ByRef Opportunities As List(Of Opportunity), ByRef Products As List(Of OpportunityProduct)) As Boolean
        Dim frm As New frmSales(ACTFunctions.TableType.Group, Me)

        If frm.ShowDialog() = DialogResult.Yes Then
            If Opportunities IsNot Nothing Then
                Opportunities = frm.ReturnedOppList
            End If

            If Products IsNot Nothing Then
                Products = frm.ReturnedProductList
            End If
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Chooses which of the opportunity's products are merged. No products returns True with
    ''' Products unchanged, and a single product is taken automatically. With several, the user
    ''' either picks a subset in frmProducts or takes all of them. Each chosen product is passed to
    ''' SaveProductDataToDictionaryPlaceholdersValues with its zero-based position and this
    ''' instance.
    ''' </summary>
    Private Function GetProductsFromOpportunity(ByVal opportunity As Opportunity, ByRef Products As List(Of OpportunityProduct)) As Boolean
        Dim ProductList As List(Of OpportunityProduct) = GetSortedListOfOppProducts(opportunity.GetProducts(Nothing))

        If ProductList.Count = 0 Then
            Return True
        ElseIf ProductList.Count = 1 Then
            'We automatically select the first product
            SaveProductDataToDictionaryPlaceholdersValues(0, ProductList(0), Me)
            Products = ProductList
            Return True
        Else
            ' Yes opens the picker, and closing it without OK cancels the merge. No keeps every
            ' product in the sorted order from GetSortedListOfOppProducts.
            Select Case MessageBox.Show("The current opportunity contains multiple products. Do you want to select them individually?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    Dim selectProductForm As New frmProducts(opportunity)

                    If selectProductForm.ShowDialog = DialogResult.OK Then
                        If Products IsNot Nothing Then
                            Products = selectProductForm.ReturnedProducts

                            For i As Integer = 0 To Products.Count - 1
                                'We save the product codes, descriptions and quantities
                                SaveProductDataToDictionaryPlaceholdersValues(i, Products(i), Me)
                            Next
                        End If
                    Else
                        Return False
                    End If

                Case DialogResult.No
                    Products = ProductList

                    For i As Integer = 0 To Products.Count - 1
                        'We save the product codes, descriptions and quantities
                        SaveProductDataToDictionaryPlaceholdersValues(i, Products(i), Me)
                    Next

                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select

            Return True
        End If
    End Function
#End Region

#End Region

#Region "GET DATA FROM SOURCE RECORDS "
    ''' <summary>
    ''' Turns each template merge field into a value in dictionaryMergeField_Data, read from the
    ''' record of the field's table. It must run after InitializeSourceRecords, and records left
    ''' Nothing are passed on as they are.
    ''' </summary>
    Private Sub GetSourceRecordData()
        For Each field As MergeField In pdf.ContactMergeFields
            AddMergeFieldValue(field, Contact)
        Next

        For Each field As MergeField In pdf.CompanyMergeFields
            AddMergeFieldValue(field, Company)
        Next

        For Each field As MergeField In pdf.GroupMergeFields
            AddMergeFieldValue(field, Group)
        Next

        For Each field As MergeField In pdf.OpportunityMergeFields
            ' RowNumber is 1-based. With two opportunities, rows 1 and 2 read Opportunities(0) and
            ' Opportunities(1), while row 3 or row 0 gets no entry, so its form field is left as
            ' it is in the template.
            If Me.Opportunities.Count >= field.RowNumber AndAlso field.RowNumber > 0 Then
                AddMergeFieldValue(field, Me.Opportunities(field.RowNumber - 1))
            End If
        Next

        For Each field As MergeField In pdf.ProductMergeFields
            If Me.Products.Count >= field.RowNumber AndAlso field.RowNumber > 0 Then
                AddMergeFieldValue(field, Me.Products(field.RowNumber - 1))
            End If
        Next

        ' Placeholders not tied to a record are matched on their map descriptor regardless of
        ' case; any other descriptor adds nothing.
        For Each field As MergeField In pdf.VariablePlaceholders
            Select Case field.MapDescriptor.ToLower
                Case "autonumber"
                    'We are in the case of the first occurence of that field, we replace all occurence of the autonumber of that field.
                    If dictionaryMergeField_Data.ContainsKey(field) = False Then
                        ' AutoNumberValue is Nothing when no autonumber is set, so the entry is
                        ' Nothing and MergeData skips it for text boxes.
                        dictionaryMergeField_Data.Add(field, Me.AutoNumberValue)

                        If AutoNumber IsNot Nothing AndAlso AutoNumberReplacementValue = String.Empty Then
                            'Increment autonumber only if a replacementValue has not been set
                            autoNumberWasUsed = True
                        End If
                    End If
                Case "current date"
                    If dictionaryMergeField_Data.ContainsKey(field) = False Then
                        ' Date and time are stored as formatted strings, so MergeData writes them
                        ' as text rather than through its DateTime branch.
                        dictionaryMergeField_Data.Add(field, Date.Now.ToShortDateString)
                    End If
                Case "current time"
                    If dictionaryMergeField_Data.ContainsKey(field) = False Then
                        dictionaryMergeField_Data.Add(field, Date.Now.ToShortTimeString)
                    End If
            End Select
        Next

        ' My Contact fields read the current Act user's own contact.
        For Each field As MergeField In pdf.MyContactMergeFields
            AddMergeFieldValue(field, ACTAPPL.ActFramework.CurrentUser.Contact)
        Next

        For Each field As MergeField In pdf.MyCompanyMergeFields
            ' When the user's contact has a linked company, that company is looked up by ID.
            ' Without one, only the field displayed as "My Company | Company" is filled, from the
            ' contact's Company property.
            If ACTAPPL.ActFramework.CurrentUser.Contact.CompanyID <> Guid.Empty Then
                Dim comp = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, {ACTAPPL.ActFramework.CurrentUser.Contact.CompanyID})
                If comp.Count > 0 AndAlso comp.Item(0) IsNot Nothing Then
                    AddMergeFieldValue(field, comp.Item(0))
                End If
            Else
                If field.DisplayName = "My Company | Company" Then
                    AddMergeFieldValue(field, ACTAPPL.ActFramework.CurrentUser.Contact.Company)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a value only if the field has none yet, so the first value stored for a field wins over
    ''' later ones. Product fields need their descriptor resolved through ProductField.Field before
    ''' the value can be read.
    ''' </summary>
    Private Sub AddMergeFieldValue(field As MergeField, record As Object)
        If dictionaryMergeField_Data.ContainsKey(field) = False Then
            If field.MapType = MergeField.MapTypeEnum.ProductField Then
                dictionaryMergeField_Data.Add(field, GetFormattedValue(CType(field.GetActField, Fenmelix.ActExpo.ProductField).Field(ACTAPPL), record))
            Else
                dictionaryMergeField_Data.Add(field, GetFormattedValue(field.GetActField, record))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the field's value from Record through its PropertyDescriptor and shapes it for the
    ''' form. A null descriptor gives Nothing.
    ''' </summary>
    Private Function GetFormattedValue(field As DBFieldDescriptor, Record As Object) As Object
        ' Grab the data from the field identified by fieldID.
        Dim returnValue As Object = Nothing
        If field IsNot Nothing Then
            Select Case field.ACTFieldType
                Case Framework.Database.FieldDataType.currency
                    returnValue = CType(field, PropertyDescriptor).GetValue(Record)

                    'The force currency value works for curency value only.
                    If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.FORCE_CURRENCY) Then
                        If returnValue IsNot Nothing Then
                            returnValue = Format(returnValue, "N2")
                        End If
                    End If

                Case Framework.Database.FieldDataType.ImageData
                    Dim OleImage As Bitmap = CType(field, PropertyDescriptor).GetValue(Record)
                    If OleImage IsNot Nothing Then
                        Dim tempFile As String = Fenmelix.ACTExpo.Windows.Windows.GetTempFileName(".bmp")
                        OleImage.Save(tempFile)
                        returnValue = "file://" & tempFile
                    End If

                Case Else
                    returnValue = CType(field, PropertyDescriptor).GetValue(Record)
                    ' For a contact's companyname, a string holding a semicolon is split and its
                    ' first two parts are swapped: "Acme;North" becomes "North Acme". Other
                    ' strings with semicolons are returned unchanged.
                    If returnValue IsNot Nothing AndAlso returnValue.GetType.ToString.ToLower = "system.string" AndAlso returnValue.ToString.Contains(";") Then
                        If TypeOf Record Is Contact AndAlso field.ColumnName.ToLower = "companyname" Then
                            Dim str As String() = returnValue.ToString.Split(";"c)
                            returnValue = String.Format("{0} {1}", str(1).Trim(), str(0).Trim())
                        End If
                    End If
            End Select
        End If
        Return returnValue
    End Function
#End Region

#Region "NAMING CONVENTION HANDLING"
    ''' <summary>
    ''' Usefull to set the right name of the merged file.
    ''' </summary>
    Private Function GetNewNameBasedOnNamingConvention(folder As String) As String
        ' The convention mixes bracket tokens and text functions. First, [Table.Field] tokens are
        ' replaced with the record's value, and [keyword] tokens with the form name, the
        ' autonumber or parts of the current time. Then functions such as Left(...) are evaluated.
        ' Finally, illegal characters are removed and the folder and .pdf extension are added.
        Dim filename As String = pdf.Settings.SavedSettings.NamingConvention

        ''Grab all the [ ] values
        For Each item As Match In Regex.Matches(filename, "\[(.*?)\]")
            Dim value = item.Value
            Dim str As String() = value.Replace("[", "").Replace("]", "").Split("."c)

            ' Exactly one dot means Table.Field, where the table must equal the localized table
            ' name. A token stays in the name literally when its table is unknown, its record was
            ' not resolved, or its field is not found by display name. A field name containing a
            ' dot falls to the keyword branch and, matching no keyword, also stays.
            If str.GetLength(0) = 2 Then

                Dim table As String = str(0)
                Dim ActFieldDisplayName As String = str(1)

                Dim actfield As DBFieldDescriptor = Nothing

                Select Case table
                    Case ACTFunctions.GetLocalizedTableName(ACTAPPL, ACTFunctions.TableType.Contact)
                        If Me.Contact IsNot Nothing Then
                            actfield = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Contact, ActFieldDisplayName)

                            If actfield IsNot Nothing Then
                                Dim fieldValue As String = GetFieldValueAsString(actfield, Me.Contact)
                                filename = filename.Replace(value, fieldValue)
                            End If
                        End If
                    Case ACTFunctions.GetLocalizedTableName(ACTAPPL, ACTFunctions.TableType.Company)
                        If Me.Company IsNot Nothing Then
                            actfield = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Company, ActFieldDisplayName)

                            If actfield IsNot Nothing Then
                                Dim fieldValue As String = GetFieldValueAsString(actfield, Me.Company)
                                filename = filename.Replace(value, fieldValue)
                            End If
                        End If
                    Case ACTFunctions.GetLocalizedTableName(ACTAPPL, ACTFunctions.TableType.Group)
                        If Me.Group IsNot Nothing Then
                            actfield = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Group, ActFieldDisplayName)

                            If actfield IsNot Nothing Then
                                Dim fieldValue As String = GetFieldValueAsString(actfield, Me.Group)
                                filename = filename.Replace(value, fieldValue)
                            End If
                        End If
                    Case ACTFunctions.GetLocalizedTableName(ACTAPPL, ACTFunctions.TableType.Opportunity)
                        If Me.Opportunities IsNot Nothing AndAlso Me.Opportunities.Count > 0 Then
                            actfield = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Opportunity, ActFieldDisplayName)

                            If actfield IsNot Nothing Then
                                ' Only the first opportunity feeds the file name.
                                Dim fieldValue As String = GetFieldValueAsString(actfield, Me.Opportunities(0))
                                filename = filename.Replace(value, fieldValue)
                            End If
                        End If
                End Select
            Else
                Dim str2 As String = str(0)

                ' Keywords are matched ignoring case but replaced using the token's own spelling,
                ' so "[Day]" is found and replaced by "05" on the fifth of the month.
                Select Case str2.ToLower
                    Case "formname", "templatename"
                        'We replace the [..] with the pdf name
                        filename = filename.Replace(String.Format("[{0}]", str2), Me.pdf.Name)
                    Case "autonumber"
                        filename = filename.Replace(String.Format("[{0}]", str2), Me.AutoNumberValue)
                    Case "time"
                        filename = filename.Replace(String.Format("[{0}]", str2), Format(Now(), "Short time"))
                    Case "day"
                        filename = filename.Replace(String.Format("[{0}]", str2), Format(DateAndTime.Day(Now), "00"))
                    Case "month"
                        filename = filename.Replace(String.Format("[{0}]", str2), Format(Month(Now), "00"))
                    Case "monthname"
                        filename = filename.Replace(String.Format("[{0}]", str2), MonthName(Month(Now), False))
                    Case "year"
                        filename = filename.Replace(String.Format("[{0}]", str2), CStr(Year(Now)))
                    Case "hour"
                        filename = filename.Replace(String.Format("[{0}]", str2), Format(Hour(Now), "00"))
                    Case "minute"
                        filename = filename.Replace(String.Format("[{0}]", str2), Format(Minute(Now), "00"))
                    Case "second"
                        filename = filename.Replace(String.Format("[{0}]", str2), Format(Second(Now), "00"))
                End Select
            End If
        Next

        ' Functions are applied after token replacement, so their arguments already hold record
        ' values.
        Dim Fcts As SortedList = GetFunctions(filename)

        If Fcts.Count > 0 Then
            Dim iDidx As Integer

            ' GetFunctions keys are start positions sorted in ascending order, so walking from the
            ' last one keeps earlier positions valid and evaluates inner calls first. In
            ' "UCase(Left(abc;2))", Left at position 6 becomes "ab", giving "UCase(ab)", which
            ' then becomes "AB".
            For iDidx = Fcts.Count - 1 To 0 Step -1

                ' A call with no closing parenthesis makes GetArguments return Nothing and the
                ' Split throw. The Catch leaves that text in the name as written and moves on to
                ' the next function.
                Try
                    Dim lPos As Integer = CInt(Fcts.GetKey(iDidx))
                    ' The text replaced is the function name, its arguments and both parentheses,
                    ' and Replace changes every identical occurrence in one pass.
                    Dim sFnc As String = CStr(Fcts.GetByIndex(iDidx))
                    ' lPos + sFnc.Length is the position of "(". Arguments are split on
                    ' semicolons, so "Left(abc;2)" gives {"abc", "2"}.
                    Dim sArgments As String = GetArguments(filename, lPos + sFnc.Length)
                    Dim sArguments() As String = sArgments.Split(";"c)

                    'On format la donnée entrée
                    Dim sValue As String = CStr(GetValue(sFnc, sArguments))

                    'On remplace dand le code du template la chaine de la formule par sa valeur calculée
                    filename = filename.Replace(filename.Substring(lPos, sFnc.Length + sArgments.Length + 2), sValue)
                Catch ex As Exception

                End Try
            Next
        End If

        ' Characters not allowed in file names are handled according to the template's
        ' IllegalCharacter setting. An empty result is returned as it is, which GenerateDocument
        ' reports as an error.
        filename = Fenmelix.ACTExpo.Windows.Windows.RemoveCharactersIllegalForFileNaming(filename, pdf.Settings.SavedSettings.IllegalCharacter)

        If filename <> String.Empty Then
            filename = IO.Path.Combine(folder, String.Format("{0}.pdf", filename))
        End If

        ' An existing file is never overwritten; a numbered name is chosen instead.
        Return GetIncrementedFileNameIfNecessary(filename)
    End Function

    ''' <summary>
    ''' Renders a field for the file name: dates as short dates, times as short times and everything
    ''' else through ToString. A null value gives an empty string, which removes the token.
    ''' </summary>
    Private Function GetFieldValueAsString(field As DBFieldDescriptor, record As Object) As String
        Dim fieldValue = CType(field, PropertyDescriptor).GetValue(record)

        If fieldValue IsNot Nothing Then
            If field.ACTFieldType = Framework.Database.FieldDataType.date Then
                Return CDate(fieldValue).ToShortDateString
            ElseIf field.ACTFieldType = Framework.Database.FieldDataType.time Then
                Return CDate(fieldValue).ToShortTimeString
            Else
                Return fieldValue.ToString
            End If
        Else
            Return ""
        End If
    End Function
#End Region

#Region "GET VALUES FOR FUNCTIONS"
    ''' <summary>
    ''' Function allow to amend the name saved in the template
    ''' </summary>
    ''' <param name="Syntax"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFunctions(Syntax As String) As SortedList

        ' Finds every function call in Syntax by matching the names in functionsNamingConvention
        ' followed by "(", ignoring case. Each call's start position is mapped to its function
        ' name.
        Dim Fcts As New SortedList
        Dim iDidx As Integer
        Dim iCnt As Integer

        For iDidx = 0 To functionsNamingConvention.Count - 1
            Dim sFunction As String = functionsNamingConvention(iDidx)

            iCnt = 0
            ' Each search continues from the "(" of the previous hit, so every call of the same
            ' function is found.
            Do
                iCnt = LCase(Syntax).IndexOf(LCase(String.Format("{0}(", sFunction)), iCnt)

                If iCnt <> -1 Then
                    iCnt += sFunction.Length

                    If Syntax.Length > iCnt Then
                        ' Searching for "Trim(" also finds the tail of "LTrim(" and "RTrim(". When
                        ' the name is Trim, a preceding l or r marks those hits, and they are
                        ' skipped so the longer function is not registered twice.
                        If Not (sFunction = "Trim" AndAlso iCnt > 4 AndAlso "lr".Contains(LCase(Syntax.Substring(iCnt - 5, 1)))) Then Fcts.Add(iCnt - sFunction.Length, sFunction)
                    Else
                        'An error occured in the Syntax string
                        Return Nothing
                    End If
                End If
            Loop Until iCnt = -1
        Next

        Return Fcts
    End Function

    ''' <summary>
    ''' Function returning all the arguments of a function
    ''' </summary>
    ''' <param name="Syntax">Complete Syntax of the field</param>
    ''' <param name="iStartPos">Position of the "(" char</param>
    ''' <returns>Return the serie of value inside the "(" CharArray, separated by a ";"</returns>
    ''' <remarks></remarks>
    Private Function GetArguments(Syntax As String, iStartPos As Integer) As String

        ' Returns the text between the "(" at iStartPos and the first ")" after it, so a nested
        ' call yields only the text up to the inner closing parenthesis. No ")" gives Nothing.
        Dim iEndPos As Integer

        iEndPos = Syntax.IndexOf(")", iStartPos + 1)

        If iEndPos > -1 Then
            Return Syntax.Substring(iStartPos + 1, iEndPos - iStartPos - 1)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Calculate the new value for each
    ''' </summary>
    ''' <param name="fn">Function name to recalculate</param>
    ''' <param name="arg">the arguments as array to give to the function</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetValue(fn As String, arg() As String) As Object

        ' Each function checks its argument count through the upper bound. A wrong count, a
        ' non-numeric count argument or an unknown name gives an empty string.
        Select Case LCase(fn)
            Case "mid"
                ' Mid uses a 1-based start: Mid(abcdef;2;3) gives "bcd".
                If arg.GetUpperBound(0) = 2 AndAlso IsNumeric(arg(1)) AndAlso IsNumeric(arg(2)) Then
                    Return Mid(arg(0), CInt(arg(1)), CInt(arg(2)))
                Else
                    Return ""
                End If

            Case "ucase"
                If arg.GetUpperBound(0) = 0 Then
                    Return UCase(arg(0))
                Else
                    Return ""
                End If

            Case "lcase"
                If arg.GetUpperBound(0) = 0 Then
                    Return LCase(arg(0))
                Else
                    Return ""
                End If

            Case "trim"
                If arg.GetUpperBound(0) = 0 Then
                    Return Trim(arg(0))
                Else
                    Return ""
                End If

            Case "ltrim"
                If arg.GetUpperBound(0) = 0 Then
                    Return LTrim(arg(0))
                Else
                    Return ""
                End If

            Case "rtrim"
                If arg.GetUpperBound(0) = 0 Then
                    Return RTrim(arg(0))
                Else
                    Return ""
                End If

            Case "space"
                If arg.GetUpperBound(0) = 0 AndAlso IsNumeric(arg(0)) Then
                    Return Space(CInt(arg(0)))
                Else
                    Return ""
                End If

            ' Left and Right return the whole string when the count exceeds its length: Left(ab;5)
            ' gives "ab".
            Case "left"
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) Then
                    If arg(0).Length >= CDbl(arg(1)) Then
                        Return Left(arg(0), CInt(arg(1)))
                    Else
                        Return arg(0)
                    End If
                Else
                    Return ""
                End If

            Case "right"
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) AndAlso (arg(0) <> String.Empty) Then
                    If arg(0).Length >= CDbl(arg(1)) Then
                        Return Right(arg(0), CInt(arg(1)))
                    Else
                        Return arg(0)
                    End If
                Else
                    Return ""
                End If

            ' Initials(john smith) gives "JS".
            Case "initials"
                If arg.GetUpperBound(0) = 0 Then
                    Return GetInitials(arg(0))
                Else
                    Return ""
                End If

            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Quotes are removed, the text is split on single spaces, and the first letter of each part is
    ''' upper-cased. Consecutive spaces give empty parts, which add nothing.
    ''' </summary>
    Private Function GetInitials(str As String) As Object
        str = str.Replace("""", "")
        Dim ArrayString As String() = Split(str, " ")
        Dim iDidx As Integer
        Dim sResult As String = ""

        For iDidx = 0 To ArrayString.GetUpperBound(0)
            sResult += UCase(Left(ArrayString(iDidx), 1))
        Next

        Return sResult
    End Function
#End Region

#Region "CHECKS"
    'Please, only use that function as a last resort!
    Private Function GetIncrementedFileNameIfNecessary(fileName As String) As String
        ' When the path exists, digits are added before the extension: "Quote.pdf" becomes
        ' "Quote1.pdf", then "Quote2.pdf", and so on for up to 10000 tries. If all are taken, the
        ' original path is returned.
        Dim returnedFileName As String = fileName
        If returnedFileName <> String.Empty Then
            Dim fi As IO.FileInfo = New IO.FileInfo(returnedFileName)
            'If the file exists, then we need to increment it.
            If fi.Exists Then
                Dim fileNameWithoutExt As String = fi.Name.Replace(fi.Extension, "")
                For i As Integer = 1 To 10000
                    Dim newFileNameWithoutExt As String = String.Format("{0}{1}", fileNameWithoutExt, i)
                    Dim newFI As IO.FileInfo = New IO.FileInfo(IO.Path.Combine(fi.DirectoryName, String.Format("{0}{1}", newFileNameWithoutExt, fi.Extension)))
                    If Not (newFI.Exists) Then
                        returnedFileName = newFI.FullName : Exit For
                    End If
                Next
            End If
        End If
        Return returnedFileName
    End Function

    ''' <summary>
    ''' Returns the IDs of running processes named EXCEL, each wrapped in pipes as in "|123||456|",
    ''' for later comparison by GetNewProcess. With no such process the result is Nothing, and any
    ''' error gives an empty string.
    ''' </summary>
    Public Function GetAlreadyOpenedExcel() As String

        Try
            Dim processes As Process()
            Dim i As Integer
            Dim processes_list As String = Nothing
            processes = Process.GetProcesses
            For i = 0 To processes.GetUpperBound(0)
                If Not (processes(i) Is Nothing) Then
                    If processes(i).ProcessName = "EXCEL" Then
                        processes_list += "|" & processes(i).Id.ToString & "|"
                    End If
                End If
            Next i
            If processes_list = "0" Then
                processes_list = ""
            End If

            Return processes_list
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the ID of an EXCEL process missing from the snapshot taken by GetAlreadyOpenedExcel.
    ''' An empty or Nothing snapshot accepts the first EXCEL process found. The pipes around each ID
    ''' keep 12 from matching inside 123. When there is no new process, the result is an empty
    ''' string.
    ''' </summary>
    Public Function GetNewProcess(ByVal oldProcessesString As String) As String

        Try
            Dim processes As Process()
            Dim i As Integer = 0
            processes = Process.GetProcesses
            For i = 0 To processes.GetUpperBound(0)
                If Not (processes(i) Is Nothing) Then
                    If processes(i).ProcessName = "EXCEL" Then
                        If oldProcessesString = String.Empty Then
                            Return processes(i).Id.ToString
                        End If
                        If oldProcessesString.IndexOf("|" & processes(i).Id.ToString & "|") = -1 Then
                            Return processes(i).Id.ToString
                        End If
                    End If
                End If
            Next i
        Catch ex As Exception

        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Ends the process with the given ID. A non-numeric ID, or a process that has already exited,
    ''' throws inside the Try and is ignored.
    ''' </summary>
    Public Sub KillExcelProcess(ByVal ProcessID As String)
        Try
            Dim p As Process = Process.GetProcessById(CInt(ProcessID))
            If Not (p Is Nothing) Then
                p.Kill()
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#End Region

#Region "PROPERTIES"
    ''' <summary>
    ''' Template being merged; set by the constructor.
    ''' </summary>
    Public Property pdf As ExpoPDF
    ''' <summary>
    ''' Contact, Company and Group are resolved by InitializeSourceRecords and read by
    ''' GetSourceRecordData and the naming convention.
    ''' </summary>
    Public Property Contact As Contact
    Public Property Company As Company
    Public Property Group As Groups.Group
    ''' <summary>
    ''' Both lists start empty, so the row checks in GetSourceRecordData work when no selection
    ''' replaced them.
    ''' </summary>
    Public Property Opportunities As New List(Of Opportunity)
    Public Property Products As New List(Of OpportunityProduct)
    ''' <summary>
    ''' Optional numbering scheme. When set, its NextNumber is advanced after a successful merge
    ''' that used it.
    ''' </summary>
    Public Property AutoNumber As Autonumber
    ''' <summary>
    ''' When non-empty, it is used in place of NextNumber and keeps the counter from advancing.
    ''' </summary>
    Public Property AutoNumberReplacementValue As String
    ''' <summary>
    ''' Expands [#] in the syntax: Syntax "INV-[#]" with NextNumber "0042" gives "INV-0042". The
    ''' result is Nothing when no autonumber is set.
    ''' </summary>
    Public ReadOnly Property AutoNumberValue As String
        Get
            Dim returnedValue As String = Nothing

            If AutoNumber IsNot Nothing Then
                If AutoNumberReplacementValue <> String.Empty Then
                    returnedValue = AutoNumber.Syntax.Replace("[#]", AutoNumberReplacementValue)
                Else
                    returnedValue = AutoNumber.Syntax.Replace("[#]", AutoNumber.NextNumber)
                End If
            End If

            Return returnedValue
        End Get
    End Property
    Public Property OpenDocument As Boolean
    ''' <summary>
    ''' Set by GetSourceRecordData when an autonumber placeholder consumed NextNumber, and read by
    ''' GenerateDocument to decide whether to increment.
    ''' </summary>
    Dim autoNumberWasUsed As Boolean

    ''' <summary>
    ''' Values keyed by merge field, filled by GetSourceRecordData and read by MergeData.
    ''' AddMergeFieldValue never replaces a key that is already present.
    ''' </summary>
    Public Property dictionaryMergeField_Data As New DictionaryMergeFieldValue
    ''' <summary>
    ''' Full path of the saved PDF, set by GenerateDocument before MergeData runs.
    ''' </summary>
    Public Property outputFilename As String

#End Region

End Class
