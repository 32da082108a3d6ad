' Merges Act! record data into an Excel template to produce a quote or invoice, saved as a
' workbook or as a PDF. GenerateDocument runs the steps in order. InitializeSourceRecords picks
' the contact, company, group, opportunities and products from the current view, asking the user
' through dialogs where several records qualify. GetSourceRecordData then fills the placeholder
' dictionary, GetNewNameBasedOnNamingConvention builds the output path, and MergeData replaces
' every [[...]] placeholder in the worksheets and saves. The record properties and
' dictionaryPlaceholdersData carry the state between these steps, so each step depends on the ones
' before it.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports Fenmelix.ACTExpo
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports System.Drawing
Imports GemBox.Spreadsheet
Imports Fenmelix.ACTExpo.Windows.Windows


''' <summary>
''' One instance serves one merge of one template. GenerateDocument reads AutoNumber,
''' AutoNumberReplacementValue, OpenDocument and FileFormat, so they must be set before it is
''' called. A Nothing AutoNumber simply disables numbering.
''' </summary>
Public Class Merge

#Region "Enums"
    ''' <summary>
    ''' Selects both the extension used when naming the output file and the save branch taken at the
    ''' end of MergeData.
    ''' </summary>
    Public Enum FormatOfFile
        Excel
        PDF
    End Enum
#End Region

#Region "Properties"
    Public Property template As Template
    Public Property Contact As Act.Framework.Contacts.Contact
    Public Property Company As Act.Framework.Companies.Company
    Public Property Group As Act.Framework.Groups.Group
    ''' <summary>
    ''' Starts as an empty list so Count checks never need a null test; the selection routines may
    ''' replace the whole list through their ByRef parameters.
    ''' </summary>
    Public Property Opportunities As New List(Of Act.Framework.Opportunities.Opportunity)
    ''' <summary>
    ''' Same pattern as Opportunities; the list is indexed by a placeholder's RowNumber minus one in
    ''' GetSourceRecordData.
    ''' </summary>
    Public Property Products As New List(Of Act.Framework.Opportunities.OpportunityProduct)
    Public Property AutoNumber As Autonumber
    ''' <summary>
    ''' When non-empty, this value is used in place of AutoNumber.NextNumber, and the number is then
    ''' neither written back to the contact nor advanced.
    ''' </summary>
    Public Property AutoNumberReplacementValue As String
    Public Property OpenDocument As Boolean
    ''' <summary>
    ''' Maps each Placeholder to its merge value. Every adder in this class checks ContainsKey
    ''' first, so the first value stored for a placeholder is the one that gets merged.
    ''' </summary>
    Public Property dictionaryPlaceholdersData As DictionaryPlaceholderValue
    Public Property FileFormat As FormatOfFile

    ''' <summary>
    ''' Set only when the autonumber placeholder consumed NextNumber; GenerateDocument advances the
    ''' stored number only when this is set.
    ''' </summary>
    Private autoNumberWasUsed As Boolean

    ''' <summary>
    ''' Computed fresh on each read by substituting "[#]" in the syntax. For example, Syntax
    ''' "INV-[#]" with NextNumber "0042" gives "INV-0042". Returns Nothing when no AutoNumber is
    ''' set.
    ''' </summary>
    Public ReadOnly Property AutoNumberValue() As String
        Get
            Dim str As String = Nothing
            If Not AutoNumber Is Nothing Then
                ' In VB a Nothing string compares equal to String.Empty, so an unset replacement
                ' value falls through to NextNumber.
                If AutoNumberReplacementValue <> String.Empty Then
                    str = AutoNumber.Syntax.Replace("[#]", AutoNumberReplacementValue)
                Else
                    str = AutoNumber.Syntax.Replace("[#]", AutoNumber.NextNumber)
                End If
            End If

            Return str
        End Get
    End Property
#End Region

#Region "Constructor"
    Public Sub New(template As Template)
        Me.template = template
        ' Each merge starts with an empty dictionary; values accumulate only from this instance's
        ' record lookups.
        Me.dictionaryPlaceholdersData = New DictionaryPlaceholderValue()
    End Sub
#End Region

#Region "Functions"


    ''' <summary>
    ''' Returns True only when records were resolved, a non-empty file name was built and MergeData
    ''' succeeded. A cancelled selection dialog or a failed save returns False without opening or
    ''' attaching anything.
    ''' </summary>
    Public Function GenerateDocument() As Boolean
        ' Records must be resolved first, because both the placeholder values and the
        ' naming-convention fields read the Contact, Company, Group and Opportunities properties.
        If Me.InitializeSourceRecords Then
            Me.GetSourceRecordData()

            ' Determine where the merged quote/invoice will be saved
            Dim savedLocation As String = Nothing
            ' A folder configured on the autonumber takes precedence over the general document
            ' folder setting.
            If Not AutoNumber Is Nothing AndAlso AutoNumber.DefaultDocumentLocation <> String.Empty Then
                savedLocation = AutoNumber.DefaultDocumentLocation
            Else
                savedLocation = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DOCUMENT_FOLDER)
            End If

            Dim newFileName As String = Nothing
            ' Determine name of file
            If Not Me.GetNewNameBasedOnNamingConvention(savedLocation, newFileName) Then
                Return False
            Else
                ' An empty name can come from a convention whose tokens all resolve to empty text
                ' or whose characters are all removed as illegal.
                If newFileName = String.Empty Then
                    MessageBox.Show("The merged file name would be empty, based on your naming convention. Please check your naming convention.", _
                                    ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                Else

                    ' MergeData also deletes the template's temporary copy and any temporary image
                    ' files it inserted.
                    If Me.MergeData(newFileName) Then

                        If OpenDocument Then
                            ' Only Excel output stores the user settings and starts the listener;
                            ' PDF output is just opened.
                            If Me.FileFormat = FormatOfFile.Excel Then
                                ' Save document settings to enable the connection
                                ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_DOCUMENTFOLDER, savedLocation, ApplicationSettings.Location.User)
                                If template IsNot Nothing AndAlso template.Settings IsNot Nothing Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_ATTACHTYPE, template.Settings.AttachmentType, ApplicationSettings.Location.User)
                                ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_TEMPLATE, template.Filename, ApplicationSettings.Location.User)
                                ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_OPENMODE, "Merge", ApplicationSettings.Location.User)
                                ' The record ID and entity type describe whatever record is
                                ' current in the active Act! view, which may differ from the
                                ' resolved Contact, Company or Group.
                                ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_MERGEDRECORDID, ACTFunctions.GetCurrentRecord(ACTAPPL).ID.ToString, ApplicationSettings.Location.User)
                                ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_SOURCERECORDTYPE, ACTFunctions.GetMainEntityTypeFromView(ACTAPPL), ApplicationSettings.Location.User)

                                ' Set up return directory and file, even though it won't be used
                                ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_RETURNFILE, _
                                                                         Path.Combine(ThisAddon.DataFolder, "Return.fld"), _
                                                                         ApplicationSettings.Location.User)

                                If Me.Contact IsNot Nothing Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_MERGEDCONTACT, Me.Contact.ID.ToString, ApplicationSettings.Location.User)
                                If Me.Company IsNot Nothing Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_MERGEDCOMPANY, Me.Company.ID.ToString, ApplicationSettings.Location.User)
                                If Me.Group IsNot Nothing Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_MERGEDGROUP, Me.Group.ID.ToString, ApplicationSettings.Location.User)
                                If Me.Opportunities.Count > 0 Then
                                    Dim ids As New List(Of String)
                                    For Each opp As Act.Framework.Opportunities.Opportunity In Me.Opportunities
                                        ids.Add(opp.ID.ToString)
                                    Next
                                    ' Stored as a single comma-joined string, for example
                                    ' "id1,id2" for two selected opportunities.
                                    ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_MERGEDOPPORTUNITIES, Join(ids.ToArray, ","), ApplicationSettings.Location.User)
                                End If

                                'Activate excel listner to return attachments
                                modConnectionExcel.Listen(ACTFunctions.GetCurrentRecord(ACTAPPL).ID.ToString, ACTFunctions.GetMainEntityTypeFromView(ACTAPPL))
                            End If

                            'Open the document
                            OpenFile(newFileName)
                        Else
                            ' Save the document in the Act! record
                            Dim returnValues As New ReturnedData
                            ' When the document is not opened, it is attached straight away to the
                            ' current view's main record, using the template's attachment type.
                            returnValues.MainSourceRecordType = ACTFunctions.GetMainEntityTypeFromView(ACTAPPL)
                            returnValues.MainRecordID = ACTFunctions.GetCurrentRecord(ACTAPPL).ID.ToString
                            returnValues.AttachmentPath = newFileName
                            CreateAttach(returnValues, template.Settings.AttachmentType)
                        End If

                        'check if autonumber was used and increment it if necessary
                        If Not Me.AutoNumber Is Nothing AndAlso Me.autoNumberWasUsed Then
                            'make sure the autonumber's next number is correctly formatted
                            If AutoNumber.NextNumber <> String.Empty Then
                                ' The old length is kept so the new number can be zero-padded to
                                ' the same width. For example, "0099" followed by "100" becomes
                                ' "0100", while "9999" followed by "10000" stays five digits
                                ' because only shorter results are padded.
                                Dim oldNumberLength As Integer = AutoNumber.NextNumber.Length
                                Dim newNumber As String = AutoNumber.GetNextNumber()
                                If newNumber.Length < oldNumberLength Then _
                                    newNumber = New String("0"c, oldNumberLength - newNumber.Length) & newNumber
                                ' Writing NextNumber back is what makes the next merge use a fresh
                                ' number.
                                AutoNumber.NextNumber = newNumber
                            End If
                        End If


                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Loads the template's temporary copy, replaces placeholders sheet by sheet, optionally hides
    ''' product or opportunity rows that end up blank, then saves in the chosen format. Returns
    ''' False only when the final save throws.
    ''' </summary>
    Private Function MergeData(filename As String) As Boolean
        Dim ExcelTemplate As ExcelFile = ExcelFile.Load(template.TempCopy)
        Dim tempwork_list As New List(Of String)

        For Each oSheet As ExcelWorksheet In ExcelTemplate.Worksheets
            Dim oBp As CellRange = Nothing

            ' A named range called "areatoscan", matched case-insensitively, limits the scan;
            ' otherwise the sheet's used range is scanned.
            For Each n In oSheet.NamedRanges
                If n.Name.ToLower = "areatoscan" Then
                    oBp = n.Range
                    Exit For
                End If
            Next

            If oBp Is Nothing Then oBp = oSheet.GetUsedCellRange(True)
            If Not oBp Is Nothing Then
                'create list of rows where we found placeholders for opp and products....
                Dim xcellPointer As New List(Of Integer)

                For i As Integer = oBp.FirstRowIndex To oBp.LastRowIndex
                    Dim IsPointerSaved As Boolean = False

                    For x As Integer = oBp.FirstColumnIndex To oBp.LastColumnIndex
                        Dim cell As ExcelCell = Nothing
                        Try
                            ' An exception while fetching a cell leaves cell as Nothing, so that
                            ' position is simply skipped.
                            cell = oSheet.Cells(i, x)
                        Catch ex As Exception

                        End Try
                        If Not cell Is Nothing AndAlso Not cell.Value Is Nothing Then
                            ' The lazy pattern matches each bracketed placeholder separately, so a
                            ' cell holding "[[A]] and [[B]]" yields two matches rather than one
                            ' spanning both.
                            For Each foundMatch As Match In Regex.Matches(cell.Value.ToString, "\[\[(.*?)\]\]")
                                Dim foundPlaceholder As New Placeholder(foundMatch.Value)
                                If dictionaryPlaceholdersData.ContainsKey(foundPlaceholder) Then
                                    If TypeOf dictionaryPlaceholdersData.Item(foundPlaceholder) Is String AndAlso dictionaryPlaceholdersData.Item(foundPlaceholder).ToString.StartsWith("file://") Then
                                        Dim imageFile As String = dictionaryPlaceholdersData.Item(foundPlaceholder).ToString.Replace("file://", "")
                                        tempwork_list.Add(imageFile)
                                        Dim autoDrawing As ExcelPicture = oSheet.Pictures.Add(imageFile, cell.Name)
                                        'resize image to fit cell
                                        Dim position As ExcelDrawingPosition = autoDrawing.Position
                                        ' Scales the image down so it fits the cell while keeping
                                        ' its proportions. For example, a 64x20 px cell and a
                                        ' 128x40 px image give ratios 0.5 and 0.5, so the image
                                        ' becomes 64x20. An image smaller than the cell is never
                                        ' enlarged.
                                        Dim widthRatio As Double = cell.Column.GetWidth(LengthUnit.Pixel) / position.Width
                                        Dim heightRatio As Double = cell.Row.GetHeight(LengthUnit.Pixel) / position.Height

                                        'get the smaller of the two ratios
                                        Dim ratio As Double = Math.Min(widthRatio, heightRatio)
                                        'if the ratio is smaller than 1, resize the image 
                                        If ratio < 1 Then
                                            position.Width *= ratio
                                            position.Height *= ratio
                                        End If

                                        ' The placeholder text is cleared because the picture now
                                        ' stands in for it.
                                        UpdateCell(cell, foundPlaceholder, "")
                                    Else
                                        UpdateCell(cell, foundPlaceholder, dictionaryPlaceholdersData.Item(foundPlaceholder))
                                    End If
                                Else
                                    ' A placeholder with no stored value, such as an opportunity
                                    ' row beyond the number selected, is replaced with empty text.
                                    UpdateCell(cell, foundPlaceholder, "")
                                End If

                                ' Each row is recorded at most once even when it holds several
                                ' opportunity or product placeholders, so a row is not checked
                                ' twice later.
                                If IsPointerSaved = False Then
                                    If foundPlaceholder.Type = Placeholder.TypeOfPlaceholder.Opportunity OrElse _
                                    foundPlaceholder.Type = Placeholder.TypeOfPlaceholder.Product Then
                                        'don't update one Row in the worksheet twice....add them to a later to be processed array
                                        IsPointerSaved = True
                                        xcellPointer.Add(i)
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next

                'check all records for deletion of such rows where only opp.product names are empty ..... don't touch existing rows for opp or products like quantity...
                If template.Settings.DeleteBlankLines Then
                    ' Only rows that held opportunity or product placeholders are candidates for
                    ' hiding; other rows are never touched.
                    If xcellPointer.Count > 0 Then
                        Dim deleteList As New List(Of Integer)

                        For j As Integer = 0 To xcellPointer.Count - 1
                            Dim isEmpty As Boolean

                            For i As Integer = oBp.FirstColumnIndex To oBp.LastColumnIndex
                                Dim cell As ExcelCell = Nothing
                                Try
                                    cell = oSheet.Cells(xcellPointer.Item(j), i)
                                Catch ex As Exception

                                End Try
                                ' The first cell found holding a value ends the column scan and
                                ' keeps the row visible.
                                If Not cell Is Nothing AndAlso cell.Value Is Nothing OrElse (TypeOf cell.Value Is String AndAlso cell.Value = String.Empty) Then
                                    isEmpty = True
                                Else
                                    isEmpty = False
                                    Exit For
                                End If
                            Next

                            If isEmpty = True Then deleteList.Add(xcellPointer.Item(j))
                        Next

                        For j As Integer = deleteList.Count - 1 To 0 Step -1
                            ' Rows are hidden by setting their height to zero rather than deleted,
                            ' so row indexes and cell references elsewhere in the sheet stay
                            ' valid.
                            oSheet.Rows(deleteList.Item(j)).Height = 0
                        Next
                    End If
                End If
            End If
        Next

        Select Case Me.FileFormat
            'if the output format is xlsx, just save the file.
            Case FormatOfFile.Excel
                Try

                    ' A save failure is reported to the user and makes the merge return False.
                    ExcelTemplate.Save(filename)
                Catch ex As Exception
                    MessageBox.Show(String.Format("Unable to save the file at {0}.{1}{1}Cause: {2}", filename, vbNewLine, ex.Message), _
                                    ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                'if output format is pdf, ouput file with pdf option selected and excel file when not printing doesn't include the header/footer
            Case FormatOfFile.PDF
                'save file as xlsx
                Dim tempFile As String = Me.GetIncrementedFileNameIfNecessary(filename.Replace(".PDF", template.Extension))
                ExcelTemplate.Save(tempFile)

                'open file in excel so that the headers/footers are displayed and can be output
                Dim pidList As String = GetAlreadyOpenedExcel()
                Dim oAP As Object
                ' The workbook is opened, saved and closed through late-bound Excel automation
                ' with the window hidden and alerts off, then reloaded from disk before the PDF
                ' export.
                oAP = CreateObject("Excel.Application")
                ' Taken right after CreateObject; this returns the first EXCEL process whose ID is
                ' not in the snapshot.
                Dim pid As String = GetNewProcess(pidList)
                oAP.Visible = False
                oAP.DisplayAlerts = False
                With oAP.Workbooks.Open(tempFile)
                    .Save()
                    .Close(True)
                End With
                oAP.Quit()

                oAP = Nothing

                ' The captured process is ended even after Quit. An empty ID makes GetProcessById
                ' fail inside KillExcelProcess's Try, so nothing is killed in that case.
                KillExcelProcess(pid)

                'reload the xlsx file for gemboxing
                ExcelTemplate = ExcelFile.Load(tempFile)
                Try

                    'save file
                    ExcelTemplate.Save(filename, New PdfSaveOptions() With {.SelectionType = SelectionType.EntireFile})
                Catch ex As Exception
                    MessageBox.Show(String.Format("Unable to save the file at {0}.{1}{1}Cause: {2}", filename, vbNewLine, ex.Message), _
                                    ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                'delete the excel file used to generate the pdf
                Dim deleteTempFile As New FileInfo(tempFile)
                ' Only the intermediate workbook is removed; the PDF at filename stays.
                deleteTempFile.Delete()
        End Select

        'template temp copy
        Dim FITemplateTempCopy As New FileInfo(template.TempCopy)
        Try
            ' The temporary template copy is removed after either format is saved; a failed delete
            ' is ignored.
            FITemplateTempCopy.Delete()
        Catch ex As Exception

        End Try

        'delete temporary image files
        If tempwork_list.Count > 0 Then
            ' Each image extracted from a Picture field is deleted once it is embedded. Missing
            ' files and failed deletes are skipped.
            For Each sFile As String In tempwork_list
                Dim fiDelFile As New FileInfo(sFile)
                If fiDelFile.Exists Then
                    Try
                        fiDelFile.Delete()
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Resolves the records for the current view type. Secondary records are looked up only when
    ''' the template has placeholders of that kind. Returns False only when an opportunity or
    ''' product selection is cancelled; an unlisted view leaves every record unset and returns True.
    ''' </summary>
    Private Function InitializeSourceRecords() As Boolean
        Dim bSuccess As Boolean = True
        Dim currentView As ACTFunctions.ViewType = ACTFunctions.GetCurrentViewType(ACTAPPL)

        Select Case currentView
            Case ACTFunctions.ViewType.Contacts, ACTFunctions.ViewType.Contact
                ' Contact View
                Me.Contact = ACTAPPL.ApplicationState.CurrentContact

                ' Determine if various source records are required
                If template.CompanyPlaceholders.Count > 0 Then
                    ' GetCompanyFromContact needs a contact, so this path relies on a contact
                    ' being current in this view.
                    Me.Company = GetCompanyFromContact(Me.Contact)
                End If
                If template.GroupPlaceholders.Count > 0 Then
                    Me.Group = GetGroupFromContact(Me.Contact)
                End If

                ' Only look for opportunities if they are used in the template.
                ' Likewise, only look for products if they are 
                ' used in the template and opportunity records are required.
                If template.OpportunityPlaceholders.Count > 0 Then
                    If template.ProductPlaceholders.Count > 0 Then
                        ' When both placeholder kinds are used, the sales dialog fills both lists
                        ' through the ByRef parameters.
                        bSuccess = GetOpportunitiesFromContact(Me.Contact, Me.Opportunities, Me.Products)
                    Else
                        bSuccess = GetOpportunitiesFromContact(Me.Contact, Me.Opportunities)
                    End If
                ElseIf template.ProductPlaceholders.Count > 0 Then
                    ' Passing Nothing for opportunities means the dialog result only replaces
                    ' Products, because the routine skips a Nothing argument.
                    bSuccess = GetOpportunitiesFromContact(Me.Contact, Nothing, Me.Products)
                End If

            Case ACTFunctions.ViewType.Companies, ACTFunctions.ViewType.Company
                ' Company View
                Me.Company = ACTAPPL.ApplicationState.CurrentCompany

                ' Determine if various source records are required
                If template.ContactPlaceholders.Count > 0 Then
                    ' Several contacts bring up a chooser; a cancelled chooser leaves Contact as
                    ' Nothing, and the group lookup below is then skipped.
                    Me.Contact = GetContactFromCompany(Me.Company)
                End If
                If template.GroupPlaceholders.Count > 0 Then
                    ' In company view a group can only be reached through the chosen contact.
                    If Not Me.Contact Is Nothing Then Me.Group = GetGroupFromContact(Me.Contact)
                End If

                ' Only look for opportunities if they are used in the template.
                ' Likewise, only look for products if they are 
                ' used in the template and opportunity records are required.
                If template.OpportunityPlaceholders.Count > 0 Then
                    If template.ProductPlaceholders.Count > 0 Then
                        bSuccess = GetOpportunitiesFromCompany(Me.Company, Me.Opportunities, Me.Products)
                    Else
                        bSuccess = GetOpportunitiesFromCompany(Me.Company, Me.Opportunities)
                    End If
                ElseIf template.ProductPlaceholders.Count > 0 Then
                    ' Same ByRef pattern as the contact view, with the dialog opened for the
                    ' company table.
                    bSuccess = GetOpportunitiesFromCompany(Me.Company, Nothing, Me.Products)
                End If

            Case ACTFunctions.ViewType.Groups, ACTFunctions.ViewType.Group
                ' Group View
                Me.Group = ACTAPPL.ApplicationState.CurrentGroup

                ' Determine if various source records are required
                If template.ContactPlaceholders.Count > 0 Then
                    ' In group view the contact comes from group membership, with the same chooser
                    ' for several members.
                    Me.Contact = GetContactFromGroup(Me.Group)
                End If
                If template.CompanyPlaceholders.Count > 0 Then
                    ' The company here is reached only through the contact picked from the group.
                    If Not Me.Contact Is Nothing Then Me.Company = GetCompanyFromContact(Me.Contact)
                End If

                ' Only look for opportunities if they are used in the template.
                ' Likewise, only look for products if they are 
                ' used in the template and opportunity records are required.
                If template.OpportunityPlaceholders.Count > 0 Then
                    If template.ProductPlaceholders.Count > 0 Then
                        bSuccess = GetOpportunitiesFromGroup(Me.Group, Me.Opportunities, Me.Products)
                    Else
                        bSuccess = GetOpportunitiesFromGroup(Me.Group, Me.Opportunities)
                    End If
                ElseIf template.ProductPlaceholders.Count > 0 Then
                    ' Same ByRef pattern as the other views, with the dialog opened for the group
                    ' table.
                    bSuccess = GetOpportunitiesFromGroup(Me.Group, Nothing, Me.Products)
                End If

            Case ACTFunctions.ViewType.Opportunity, ACTFunctions.ViewType.OpportunityList
                ' Opportunity View, Multiple opportunity view

                ' Determine | set opportunities
                Opportunities = New List(Of Act.Framework.Opportunities.Opportunity)
                ' In the list view only the first selected item that is an Opportunity is kept, so
                ' a multi-row selection still merges a single opportunity.
                If (currentView = ACTFunctions.ViewType.OpportunityList) Then
                    Dim selectedOpportunities As List(Of Object) = ACTFunctions.GetCurrentSelectedRecordInListview(ACTAPPL)
                    If selectedOpportunities.Count > 0 Then
                        For Each o As Object In selectedOpportunities
                            If TypeOf (o) Is Act.Framework.Opportunities.Opportunity Then
                                Opportunities.Add(o)
                                Exit For
                            End If
                        Next
                    End If
                Else
                    Opportunities.Add(ACTAPPL.ApplicationState.CurrentOpportunity)
                End If

                ' Set other source records. 
                'The order of this code is vital as lower record sets find the link
                ' using higher record sets.
                If template.ContactPlaceholders.Count > 0 AndAlso Me.Opportunities.Count > 0 Then Me.Contact = Me.GetContactFromOpportunity(Me.Opportunities.Item(0))
                If template.CompanyPlaceholders.Count > 0 Then
                    If Not Me.Contact Is Nothing Then
                        Me.Company = GetCompanyFromContact(Me.Contact)
                    ElseIf Me.Opportunities.Count > 0 Then
                        Me.Company = GetCompanyFromOpportunity(Me.Opportunities.Item(0))
                    End If
                End If
                If template.GroupPlaceholders.Count > 0 Then
                    If Not Me.Contact Is Nothing Then
                        Me.Group = GetGroupFromContact(Me.Contact)
                    ElseIf Me.Opportunities.Count > 0 Then
                        Me.Group = GetGroupFromOpportunity(Me.Opportunities.Item(0))
                    End If
                End If
                If template.ProductPlaceholders.Count > 0 Then
                    ' Products always come from the first opportunity in the list.
                    If Me.Opportunities.Count > 0 Then bSuccess = GetProductsFromOpportunity(Me.Opportunities.Item(0), Me.Products)
                End If

        End Select

        Return bSuccess
    End Function

    ''' <summary>
    ''' Lists the company's contacts sorted by full name. One contact is returned directly, several
    ''' open a chooser, and none or a cancelled chooser gives Nothing.
    ''' </summary>
    Private Function GetContactFromCompany(ByVal sourceCompany As Act.Framework.Companies.Company) As Act.Framework.Contacts.Contact
        Dim foundContact As Act.Framework.Contacts.Contact = Nothing
        Dim fd As DBFieldDescriptor = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME")
        Dim sortCriterias As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(fd, ListSortDirection.Ascending)}
        Dim myContacts As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsFromCompanies(ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(sourceCompany), sortCriterias)
        If myContacts.Count = 1 Then
            foundContact = myContacts.Item(0)
        ElseIf myContacts.Count > 1 Then
            Dim frmContact As New frmRecords(myContacts, ACTFunctions.TableType.Contact, ACTFunctions.TableType.Company)
            If frmContact.ShowDialog = DialogResult.OK Then
                foundContact = DirectCast(frmContact.ReturnedRecord, Act.Framework.Contacts.Contact)
            End If
        End If

        Return foundContact
    End Function

    ''' <summary>
    ''' Same selection rule as GetContactFromCompany, applied to the members of the single group.
    ''' </summary>
    Private Function GetContactFromGroup(ByVal sourceGroup As Act.Framework.Groups.Group) As Act.Framework.Contacts.Contact
        Dim foundContact As Act.Framework.Contacts.Contact = Nothing
        Dim fd As DBFieldDescriptor = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME")
        Dim sortCriterias As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(fd, ListSortDirection.Ascending)}
        Dim myGroups As GroupList = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(sourceGroup)
        Dim myContacts As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsFromGroups(myGroups, sortCriterias)
        If myContacts.Count = 1 Then
            foundContact = myContacts.Item(0)
        ElseIf myContacts.Count > 1 Then
            Dim frmContact As New frmRecords(myContacts, ACTFunctions.TableType.Contact, ACTFunctions.TableType.Group)
            If frmContact.ShowDialog = DialogResult.OK Then
                foundContact = DirectCast(frmContact.ReturnedRecord, Act.Framework.Contacts.Contact)
            End If
        End If

        Return foundContact
    End Function

    ''' <summary>
    ''' Same selection rule, applied to the contacts linked to the opportunity's ID.
    ''' </summary>
    Private Function GetContactFromOpportunity(ByVal opportunity As Act.Framework.Opportunities.Opportunity) As Act.Framework.Contacts.Contact
        Dim foundContact As Act.Framework.Contacts.Contact = Nothing
        Dim fd As DBFieldDescriptor = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME")
        Dim sortCriterias As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(fd, ListSortDirection.Ascending)}
        Dim myContacts As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsFromOpportunity(opportunity.ID, sortCriterias)
        If myContacts.Count = 1 Then
            foundContact = myContacts.Item(0)
        ElseIf myContacts.Count > 1 Then
            Dim frmContact As New frmRecords(myContacts, ACTFunctions.TableType.Contact, ACTFunctions.TableType.Opportunity)
            If frmContact.ShowDialog = DialogResult.OK Then
                foundContact = DirectCast(frmContact.ReturnedRecord, Act.Framework.Contacts.Contact)
            End If
        End If

        Return foundContact
    End Function

    ''' <summary>
    ''' A contact whose CompanyID is Guid.Empty has no linked company and yields Nothing without a
    ''' database query.
    ''' </summary>
    Private Function GetCompanyFromContact(ByVal sourceContact As Act.Framework.Contacts.Contact) As Act.Framework.Companies.Company
        Dim foundCompany As Act.Framework.Companies.Company = Nothing
        If sourceContact.CompanyID <> Guid.Empty Then
            Dim myCompanies As CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, {Me.Contact.CompanyID})
            If myCompanies.Count > 0 Then foundCompany = myCompanies.Item(0)
        End If

        Return foundCompany
    End Function

    ''' <summary>
    ''' Companies linked to the opportunity, sorted by name; one is returned directly and several
    ''' open a chooser.
    ''' </summary>
    Private Function GetCompanyFromOpportunity(ByVal opportunity As Act.Framework.Opportunities.Opportunity) As Act.Framework.Companies.Company
        Dim foundCompany As Act.Framework.Companies.Company = Nothing
        Dim fd As DBFieldDescriptor = ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor("TBL_COMPANY.NAME")
        Dim sortCriterias As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(fd, ListSortDirection.Ascending)}
        Dim myCompanies As CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByStaticOpportunity(opportunity, sortCriterias)
        If myCompanies.Count = 1 Then
            foundCompany = myCompanies.Item(0)
        ElseIf myCompanies.Count > 1 Then
            Dim frmCompany As New frmRecords(myCompanies, ACTFunctions.TableType.Company, ACTFunctions.TableType.Opportunity)
            If frmCompany.ShowDialog = DialogResult.OK Then
                foundCompany = DirectCast(frmCompany.ReturnedRecord, Act.Framework.Companies.Company)
            End If
        End If

        Return foundCompany
    End Function

    ''' <summary>
    ''' Groups the contact belongs to, sorted by name; several open a chooser, and a cancelled
    ''' chooser gives Nothing.
    ''' </summary>
    Private Function GetGroupFromContact(ByVal sourceContact As Act.Framework.Contacts.Contact) As Act.Framework.Groups.Group
        Dim foundGroup As Act.Framework.Groups.Group = Nothing
        Dim fd As DBFieldDescriptor = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME")
        Dim sortCriterias As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(fd, ListSortDirection.Ascending)}
        Dim myGroups As GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByStaticContact(sourceContact, sortCriterias)
        If myGroups.Count = 1 Then
            foundGroup = myGroups.Item(0)
        ElseIf myGroups.Count > 1 Then
            Dim frmGroup As New frmRecords(myGroups, ACTFunctions.TableType.Group, ACTFunctions.TableType.Contact)
            If frmGroup.ShowDialog = DialogResult.OK Then
                foundGroup = DirectCast(frmGroup.ReturnedRecord, Act.Framework.Groups.Group)
            End If
        End If

        Return foundGroup
    End Function

    ''' <summary>
    ''' Same rule as GetGroupFromContact, applied to groups linked to the opportunity.
    ''' </summary>
    Private Function GetGroupFromOpportunity(ByVal opp As Act.Framework.Opportunities.Opportunity) As Act.Framework.Groups.Group
        Dim foundGroup As Act.Framework.Groups.Group = Nothing
        Dim fd As DBFieldDescriptor = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME")
        Dim sortCriterias As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(fd, ListSortDirection.Ascending)}
        Dim myGroups As GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByStaticOpportunity(opp, sortCriterias)
        If myGroups.Count = 1 Then
            foundGroup = myGroups.Item(0)
        ElseIf myGroups.Count > 1 Then
            Dim frmGroup As New frmRecords(myGroups, ACTFunctions.TableType.Group, ACTFunctions.TableType.Opportunity)
            If frmGroup.ShowDialog = DialogResult.OK Then
                foundGroup = DirectCast(frmGroup.ReturnedRecord, Act.Framework.Groups.Group)
            End If
        End If

        Return foundGroup
    End Function

    ''' <summary>
    ''' The parameters shadow the class properties and are ByRef, so a call with Me.Opportunities or
    ''' Me.Products replaces those properties. Only a Yes result counts; any other result returns
    ''' False and leaves the lists as they were. Omitting Products leaves Me.Products untouched.
    ''' </summary>
    Private Function GetOpportunitiesFromContact(ByVal sourceContact As Act.Framework.Contacts.Contact, _
                                                 ByRef Opportunities As List(Of Act.Framework.Opportunities.Opportunity), _
                                                 Optional ByRef Products As List(Of Act.Framework.Opportunities.OpportunityProduct) = Nothing) As Boolean
        ' The form receives this Merge instance as well as the source table type.
        Dim frmOpps As New frmSales(ACTFunctions.TableType.Contact, Me)
        'relocated...form will add products to opportunities.....card will output opportunities list and products list if asked for
        If frmOpps.ShowDialog = DialogResult.Yes Then
            If Not Opportunities Is Nothing Then Opportunities = frmOpps.ReturnedOppList
            If Not Products Is Nothing Then Products = frmOpps.ReturnedProductList
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same contract as GetOpportunitiesFromContact, with the dialog opened for the company table.
    ''' </summary>
    Private Function GetOpportunitiesFromCompany(ByVal sourceCompany As Act.Framework.Companies.Company, _
                                                 ByRef Opportunities As List(Of Act.Framework.Opportunities.Opportunity), _
                                                 Optional ByRef Products As List(Of Act.Framework.Opportunities.OpportunityProduct) = Nothing) As Boolean
        Dim frmOpps As New frmSales(ACTFunctions.TableType.Company, Me)
        'relocated...form will add products to opportunities.....card will output opportunities list and products list if asked for
        If frmOpps.ShowDialog = DialogResult.Yes Then
            If Not Opportunities Is Nothing Then Opportunities = frmOpps.ReturnedOppList
            If Not Products Is Nothing Then Products = frmOpps.ReturnedProductList
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same contract as GetOpportunitiesFromContact, with the dialog opened for the group table.
    ''' </summary>
    Private Function GetOpportunitiesFromGroup(ByVal sourceGroup As Act.Framework.Groups.Group, _
                                                 ByRef Opportunities As List(Of Act.Framework.Opportunities.Opportunity), _
                                                 Optional ByRef Products As List(Of Act.Framework.Opportunities.OpportunityProduct) = Nothing) As Boolean
        Dim frmOpps As New frmSales(ACTFunctions.TableType.Group, Me)
        'relocated...form will add products to opportunities.....card will output opportunities list and products list if asked for
        If frmOpps.ShowDialog = DialogResult.Yes Then
            If Not Opportunities Is Nothing Then Opportunities = frmOpps.ReturnedOppList
            If Not Products Is Nothing Then Products = frmOpps.ReturnedProductList
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads the opportunity's product lines, using the template's sort field and order when one is
    ''' set and Module1's sorting otherwise. No lines returns True and leaves Products unchanged.
    ''' One line is taken directly. Several lines let the user pick individually or take them all.
    ''' </summary>
    Private Function GetProductsFromOpportunity(ByVal opportunity As Act.Framework.Opportunities.Opportunity, ByRef Products As List(Of Act.Framework.Opportunities.OpportunityProduct)) As Boolean
        Dim productLines As New List(Of Act.Framework.Opportunities.OpportunityProduct)

        If template.Settings.ProductSortField Is Nothing Then
            productLines = Module1.GetSortedListOfOppProducts(opportunity.GetProducts(Nothing))
        Else
            Dim sortCriteria(0) As Act.Shared.Collections.SortCriteria
            sortCriteria(0) = New Act.Shared.Collections.SortCriteria(template.Settings.ProductSortField, template.Settings.DefaultProductSortOrder)
            productLines = Module1.ConvertToProductList(opportunity.GetProducts(sortCriteria))
        End If

        If productLines.Count = 0 Then
            Return True
        ElseIf productLines.Count = 1 Then
            'save the product data into the dictionary placeholders values ...
            Module1.SaveProductDataToDictionaryPlaceholdersValues(0, productLines.Item(0), Me)
            Products = productLines
            Return True
        Else
            Select Case MessageBox.Show("The current opportunity contains multiple products. Do you want to select them individually?", _
                                        ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                Case DialogResult.Yes
                    ' The second argument tells the form whether a template sort field is in
                    ' effect.
                    Dim productsForm As New frmProducts(productLines, Not template.Settings.ProductSortField Is Nothing)
                    If productsForm.ShowDialog = DialogResult.OK Then
                        ' A Nothing Products argument skips the assignment, but the dialog's OK
                        ' still counts as success.
                        If Not Products Is Nothing Then
                            Products = productsForm.ReturnedProducts
                            For i As Integer = 0 To Products.Count - 1
                                'save the product data into the dictionary placeholders values ...
                                Module1.SaveProductDataToDictionaryPlaceholdersValues(i, Products(i), Me)
                            Next
                        End If
                    Else
                        Return False
                    End If

                Case DialogResult.No
                    ' Declining individual selection takes every line in the sorted order, storing
                    ' each at its own index.
                    Products = productLines
                    For i As Integer = 0 To Products.Count - 1
                        'save the product data into the dictionary placeholders values ...
                        Module1.SaveProductDataToDictionaryPlaceholdersValues(i, Products(i), Me)
                    Next
                    Return True

                Case DialogResult.Cancel
                    Return False
            End Select

            Return True
        End If
    End Function

    ''' <summary>
    ''' Fills the dictionary for every placeholder the template uses. A record that is Nothing gives
    ''' a Nothing value, which UpdateCell later turns into empty text.
    ''' </summary>
    Private Sub GetSourceRecordData()
        'Contact object
        For Each ph As Placeholder In template.ContactPlaceholders
            AddPlaceholderValue(ph, Me.Contact)
        Next

        'Company object
        For Each ph As Placeholder In template.CompanyPlaceholders
            AddPlaceholderValue(ph, Me.Company)
        Next

        'Group object
        For Each ph As Placeholder In template.GroupPlaceholders
            AddPlaceholderValue(ph, Me.Group)
        Next

        'Opportunity object
        For Each ph As Placeholder In template.OpportunityPlaceholders
            ' RowNumber is 1-based. With three opportunities, RowNumber 2 reads Item(1), while
            ' RowNumber 4 or 0 gets no entry and is blanked during the merge.
            If Me.Opportunities.Count >= ph.RowNumber AndAlso ph.RowNumber > 0 Then
                AddPlaceholderValue(ph, Me.Opportunities.Item(ph.RowNumber - 1))
            End If
        Next

        'Product object
        For Each ph As Placeholder In template.ProductPlaceholders
            If Me.Products.Count >= ph.RowNumber AndAlso ph.RowNumber > 0 Then
                AddPlaceholderValue(ph, Me.Products.Item(ph.RowNumber - 1))
            End If
        Next

        'My Record object
        For Each ph As Placeholder In template.MyRecordPlaceholders
            ' My Record placeholders read the contact record of the logged-in Act! user.
            AddPlaceholderValue(ph, ACTAPPL.ActFramework.CurrentUser.Contact)
        Next

        For Each oPlaceholder As Placeholder In template.VariablePlaceholders
            Select Case oPlaceholder.Syntax
                Case "[[V:AutoNumber]]"
                    If Not dictionaryPlaceholdersData.ContainsKey(oPlaceholder) Then
                        ' The value is stored once per placeholder. Writing it back and marking it
                        ' used happen only for a generated number, not a replacement value.
                        dictionaryPlaceholdersData.Add(oPlaceholder, AutoNumberValue)
                        If Not Me.AutoNumber Is Nothing AndAlso Me.AutoNumberReplacementValue = String.Empty Then
                            WriteAutoNumberToTargetField()
                            Me.autoNumberWasUsed = True
                        End If
                    End If

                Case "[[V:Today's Date]]"
                    If Not dictionaryPlaceholdersData.ContainsKey(oPlaceholder) Then
                        ' Stored as a DateTime, so a cell holding only this placeholder receives a
                        ' real date rather than text.
                        dictionaryPlaceholdersData.Add(oPlaceholder, DateTime.Now)
                    End If

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Requires a configured target field name, a resolved contact and a resolvable field
    ''' descriptor. A write failure is logged and the merge continues.
    ''' </summary>
    Private Sub WriteAutoNumberToTargetField()
        Dim sDBFieldDef As String = AutoNumber.TargetContactField
        If sDBFieldDef <> String.Empty Then
            If Not Me.Contact Is Nothing Then
                Dim fd As DBFieldDescriptor = AutoNumber.GetTargetField
                If Not fd Is Nothing Then
                    Try
                        fd.SetValue(Me.Contact, Me.AutoNumberValue)
                        Me.Contact.Update()
                    Catch ex As Exception
                        Log.Write(String.Format("Unable to write autonumber to target field: {0}", ex.Message))
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A ProductField is first resolved to its database descriptor through Field(ACTAPPL); any
    ''' other field must already be a DBFieldDescriptor. A placeholder without a Field gets no entry
    ''' and is blanked during the merge.
    ''' </summary>
    Private Sub AddPlaceholderValue(ByVal ph As Placeholder, ByVal record As Object)
        If Not dictionaryPlaceholdersData.ContainsKey(ph) Then
            If Not ph.Field Is Nothing Then
                If TypeOf ph.Field Is ProductField Then
                    dictionaryPlaceholdersData.Add(ph, Me.GetFormattedValue(DirectCast(ph.Field, ProductField).Field(ACTAPPL), record))
                Else
                    dictionaryPlaceholdersData.Add(ph, Me.GetFormattedValue(DirectCast(ph.Field, Act.Framework.ComponentModel.DBFieldDescriptor), record))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A cell holding exactly one placeholder and nothing else receives non-string values with
    ''' their own type, so numbers and dates stay numeric. Otherwise the placeholder text is
    ''' replaced inside the cell's string; for example, "Qty: [[x]]" with 5 becomes "Qty: 5".
    ''' </summary>
    Private Sub UpdateCell(ByVal cell As ExcelCell, ph As Placeholder, ByVal valueToReplacePlaceholder As Object)
        If TypeOf valueToReplacePlaceholder Is String Then
            ' Windows line breaks become bare LF so multi-line values show as in-cell line breaks.
            valueToReplacePlaceholder = valueToReplacePlaceholder.ToString.Replace(vbCrLf, vbLf)
        End If

        If Not valueToReplacePlaceholder Is Nothing Then
            If cell.Value = ph.Syntax AndAlso valueToReplacePlaceholder.GetType.ToString <> "System.String" Then
                cell.Value = valueToReplacePlaceholder
            Else
                cell.Value = cell.Value.ToString.Replace(ph.Syntax, valueToReplacePlaceholder)
            End If
        Else
            cell.Value = cell.Value.ToString.Replace(ph.Syntax, "")
        End If
    End Sub

    Private Function GetFormattedValue(ByVal field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Record As Object) As Object
        Dim returnValue As Object = Nothing
        If Not field Is Nothing Then
            If Not Record Is Nothing Then
                Try
                    ' Check what type the data is in and adjust the returned value format correctly
                    Select Case field.ACTFieldType
                        Case Act.Framework.Database.FieldDataType.Picture
                            'Temp save the image since the content is stored as a byte array at database level
                            Dim oImage As Bitmap = DirectCast(field.GetValue(Record), Bitmap)
                            Dim strImagePath As String = GetTempFileName(".bmp")
                            oImage.Save(strImagePath)
                            returnValue = "file://" & strImagePath
                            Exit Select
                        Case Else
                            returnValue = field.GetValue(Record)
                            Exit Select
                    End Select

                Catch
                    'silently consume exceptions
                End Try
            End If
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Builds the output path from the template's naming convention. A token such as
    ''' "[Table.Field]" is matched against the localized table name and the field's display name, a
    ''' single-word token is a keyword, and then text functions are evaluated. Tokens that match
    ''' nothing stay literal. Returns False only when combining the folder and name fails.
    ''' </summary>
    Private Function GetNewNameBasedOnNamingConvention(ByVal folder As String, ByRef newFileName As String) As Boolean
        ' The file name will be set based on the default attachment file name strings 
        ' defined in the template settings
        Dim bSuccess As Boolean = True
        newFileName = template.Settings.NamingConvention

        Dim rxTemplateName As New Regex("\[(.*?)\]")
        'start with the placeholders
        For Each m As Match In rxTemplateName.Matches(newFileName)
            Dim sTP As String = m.Value
            Dim parts As String() = sTP.Replace("[", "").Replace("]", "").Split(".")
            ' Exactly one dot marks a table.field token; a token with no dot falls to the keyword
            ' branch, and one with more dots matches neither branch and stays.
            If parts.GetLength(0) = 2 Then           'found a field defn
                Dim tableName As String = parts(0)
                Dim fieldName As String = parts(1)

                Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                Select Case tableName
                    'localized tablename use.....ensures this bug is avoided
                    Case ACTFunctions.GetLocalizedTableName(ACTAPPL, ACTFunctions.TableType.Contact)
                        If Not Contact Is Nothing Then
                            fd = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Contact, fieldName)
                            If Not fd Is Nothing Then
                                Dim sValue As String = GetFieldValueAsString(fd, Me.Contact)
                                newFileName = newFileName.Replace(sTP, sValue)
                            End If
                        End If
                    Case ACTFunctions.GetLocalizedTableName(ACTAPPL, ACTFunctions.TableType.Company)
                        If Not Company Is Nothing Then
                            fd = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Company, fieldName)
                            If Not fd Is Nothing Then
                                Dim sValue As String = GetFieldValueAsString(fd, Me.Company)
                                newFileName = newFileName.Replace(sTP, sValue)
                            End If
                        End If
                    Case ACTFunctions.GetLocalizedTableName(ACTAPPL, ACTFunctions.TableType.Group)
                        If Not Me.Group Is Nothing Then
                            fd = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Group, fieldName)
                            If Not fd Is Nothing Then
                                Dim sValue As String = GetFieldValueAsString(fd, Me.Group)
                                newFileName = newFileName.Replace(sTP, sValue)
                            End If
                        End If
                    Case ACTFunctions.GetLocalizedTableName(ACTAPPL, ACTFunctions.TableType.Opportunity)
                        If Not Opportunities Is Nothing AndAlso Opportunities.Count > 0 Then
                            fd = FieldManager.GetFieldIDFromDisplayName(ACTAPPL, ACTFunctions.TableType.Opportunity, fieldName)
                            If Not fd Is Nothing Then
                                ' Opportunity fields in the name always come from the first
                                ' selected opportunity.
                                Dim sValue As String = GetFieldValueAsString(fd, Me.Opportunities.Item(0))
                                newFileName = newFileName.Replace(sTP, sValue)
                            End If
                        End If
                End Select
            Else
                ' Keywords match case-insensitively, but the replacement targets the token as
                ' written; "[Year]" gives parts(0) "Year", and "[Year]" is what gets replaced.
                Select Case parts(0).ToLower
                    Case "templatename"
                        newFileName = newFileName.Replace(String.Format("[{0}]", parts(0)), template.CoreName)
                    Case "autonumber"
                        newFileName = newFileName.Replace(String.Format("[{0}]", parts(0)), AutoNumberValue)
                    Case "time"
                        newFileName = newFileName.Replace(String.Format("[{0}]", parts(0)), Format(Now, "Short time"))
                    Case "day"
                        ' Day, month, hour, minute and second are zero-padded to two digits, so
                        ' the 5th gives "05".
                        newFileName = newFileName.Replace(String.Format("[{0}]", parts(0)), Format(DateAndTime.Day(Now), "00"))
                    Case "month"
                        newFileName = newFileName.Replace(String.Format("[{0}]", parts(0)), Format(Month(Now), "00"))
                    Case "monthname"
                        newFileName = newFileName.Replace(String.Format("[{0}]", parts(0)), MonthName(Month(Now)))
                    Case "year"
                        newFileName = newFileName.Replace(String.Format("[{0}]", parts(0)), Year(Now))
                    Case "hour"
                        newFileName = newFileName.Replace(String.Format("[{0}]", parts(0)), Format(Hour(Now), "00"))
                    Case "minute"
                        newFileName = newFileName.Replace(String.Format("[{0}]", parts(0)), Format(Minute(Now), "00"))
                    Case "second"
                        newFileName = newFileName.Replace(String.Format("[{0}]", parts(0)), Format(Second(Now), "00"))
                End Select
            End If
        Next

        ' Function names are located by start position, and the text is processed from the last
        ' position to the first so earlier positions stay valid after each replacement. Example:
        ' in "x Left(abcd;2)", Left starts at 2, its arguments "abcd;2" follow the "(" at 6, and
        ' the 12 characters "Left(abcd;2)" become "ab". Any failure leaves that call's text
        ' unchanged.
        Dim sl As SortedList = Me.GetFunctions(newFileName)
        'functions are saved in the [filename]
        If sl.Count > 0 Then
            'save processing filename from last to first
            For i As Integer = sl.Count - 1 To 0 Step -1
                Dim sArguments As String
                Dim sArg() As String
                Dim iStartPos As Integer = sl.GetKey(i)
                Try
                    Dim sFn As String = sl.GetByIndex(i)
                    sArguments = GetArguments(newFileName, iStartPos + sFn.Length)
                    sArg = sArguments.Split(";")
                    Dim sValue As String = Me.GetValue(sFn, sArg)
                    newFileName = newFileName.Replace(newFileName.Substring(iStartPos, sFn.Length + sArguments.Length + 2), sValue)
                Catch ex As Exception

                End Try
            Next
        End If

        ' Illegal characters are replaced with the template's replacement character before the
        ' extension is added.
        newFileName = RemoveCharactersIllegalForFileNaming(newFileName, template.Settings.ReplacementCharacter)
        If newFileName <> String.Empty Then
            Dim extension As String = Nothing
            Select Case Me.FileFormat
                Case FormatOfFile.Excel
                    extension = template.Extension
                Case FormatOfFile.PDF
                    extension = ".PDF"
            End Select
            Try
                ' Path.Combine throws on invalid path characters; the message shows both the
                ' folder and the attempted name.
                newFileName = Path.Combine(folder, String.Format("{0}{1}", newFileName, extension))
            Catch ex As Exception
                bSuccess = False
                MessageBox.Show(String.Format("{0}{1}Path: {2}{3} File name based on naming convention: {4}", ex.Message, vbNewLine, folder, vbNewLine, String.Format("{0}{1}", newFileName, extension)))
            End Try
        End If

        If bSuccess Then
            ' An existing file is never overwritten; a numeric suffix is added instead.
            newFileName = Me.GetIncrementedFileNameIfNecessary(newFileName)
        End If

        Return bSuccess
    End Function

    ''' <summary>
    ''' Dates and times use the current culture's short formats, and Nothing becomes empty text.
    ''' </summary>
    Private Function GetFieldValueAsString(ByVal field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal record As Object) As String
        Dim valueOut As Object = field.GetValue(record)
        If Not valueOut Is Nothing Then
            If field.ACTFieldType = Act.Framework.Database.FieldDataType.Date Then
                Return CDate(valueOut).ToShortDateString
            ElseIf field.ACTFieldType = Act.Framework.Database.FieldDataType.Time Then
                Return CDate(valueOut).ToShortTimeString
            Else
                Return valueOut.ToString
            End If
        Else
            Return ""
        End If
    End Function


#Region "functions re autofunctions"
    ''' <summary>
    ''' Searches case-insensitively for each known function name followed by "(" and keys the
    ''' SortedList by start position. A "Trim(" preceded by "l" or "r" is skipped, so "LTrim(" at 0
    ''' is not also reported as Trim at 1.
    ''' </summary>
    Private Function GetFunctions(ByVal Syntax As String) As SortedList
        Dim slFuncList As New SortedList
        For i As Integer = 0 To Module1.functionsNamingConvention.Count - 1
            Dim sFn As String = Module1.functionsNamingConvention.Item(i)
            Dim iPos As Integer = 0
            Do
                iPos = LCase(Syntax).IndexOf(LCase(String.Format("{0}(", sFn)), iPos)
                If iPos <> -1 Then
                    iPos += sFn.Length
                    If Syntax.Length > iPos Then
                        If Not (sFn = "Trim" AndAlso iPos > 4 AndAlso "lr".Contains(LCase(Syntax.Substring(iPos - 5, 1)))) Then slFuncList.Add(iPos - sFn.Length, sFn)
                    Else
                        Return Nothing
                    End If
                End If
            Loop Until iPos = -1
        Next

        Return slFuncList
    End Function

    ''' <summary>
    ''' Returns the text between the "(" at iStartPos and the next ")", so arguments cannot contain
    ''' parentheses. Nothing when there is no ")", which makes the caller's Split fail inside its
    ''' Try.
    ''' </summary>
    Private Function GetArguments(ByVal Syntax As String, ByVal iStartPos As Integer) As String
        Dim iStopPos As Integer = Syntax.IndexOf(")", iStartPos + 1)
        If iStopPos > -1 Then
            Return Syntax.Substring(iStartPos + 1, iStopPos - iStartPos - 1)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Arguments are split on ";", and their count is checked through GetUpperBound; a wrong count
    ''' or non-numeric size gives "". Mid is 1-based, so Mid(abcdef;2;3) gives "bcd". Left and Right
    ''' return the whole text when the count exceeds its length.
    ''' </summary>
    Private Function GetValue(ByVal fn As String, ByVal arg() As String) As Object
        Select Case LCase(fn)
            Case "mid"
                If arg.GetUpperBound(0) = 2 AndAlso IsNumeric(arg(1)) AndAlso IsNumeric(arg(2)) Then
                    Return Mid(arg(0), CInt(arg(1)), CInt(arg(2)))
                Else
                    Return ""
                End If
            Case "ucase"
                If arg.GetUpperBound(0) <> 0 Then Return ""
                Return UCase(arg(0))
            Case "lcase"
                If arg.GetUpperBound(0) <> 0 Then Return ""
                Return LCase(arg(0))
            Case "trim"
                If arg.GetUpperBound(0) <> 0 Then Return ""
                Return Trim(arg(0))
            Case "ltrim"
                If arg.GetUpperBound(0) <> 0 Then Return ""
                Return LTrim(arg(0))
            Case "rtrim"
                If arg.GetUpperBound(0) <> 0 Then Return ""
                Return RTrim(arg(0))
            Case "space"
                If arg.GetUpperBound(0) = 0 AndAlso IsNumeric(arg(0)) Then
                    Return Space(CInt(arg(0)))
                Else
                    Return ""
                End If
            Case "left"
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) Then
                    If arg(0).Length >= arg(1) Then
                        Return Left(arg(0), CInt(arg(1)))
                    Else
                        Return arg(0)
                    End If
                Else
                    Return ""
                End If
            Case "right"
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) AndAlso arg(0) <> String.Empty Then
                    If arg(0).Length >= arg(1) Then
                        Return Right(arg(0), CInt(arg(1)))
                    Else
                        Return arg(0)
                    End If
                Else
                    Return ""
                End If
            Case "initials"
                If arg.GetUpperBound(0) <> 0 Then Return ""
                Return Me.GetInitials(arg(0))
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Removes double quotes, then takes the uppercased first letter of each space-separated word,
    ''' so "jane q doe" gives "JQD". Repeated spaces produce empty words, which add nothing.
    ''' </summary>
    Private Function GetInitials(ByVal str As String) As Object
        str = str.Replace(Chr(34), "")
        Dim s() As String = Split(str, " ")
        Dim i As Integer
        Dim sOut As String = ""
        For i = 0 To s.GetUpperBound(0)
            sOut &= UCase(Left(s(i), 1))
        Next
        Return sOut
    End Function
#End Region

    ''' <summary>
    ''' When the file exists, appends 1, 2 and so on before the extension, so "Quote.xlsx" becomes
    ''' "Quote1.xlsx", then "Quote2.xlsx". If all 10000 candidates exist, the original name is
    ''' returned.
    ''' </summary>
    Private Function GetIncrementedFileNameIfNecessary(ByVal fileName As String) As String
        Dim newFileName As String = fileName
        If newFileName <> String.Empty Then
            Dim fi As New System.IO.FileInfo(newFileName)
            If fi.Exists Then
                Dim currentName As String = fi.Name.Replace(fi.Extension, "")
                For i As Integer = 1 To 10000
                    Dim newName As String = String.Format("{0}{1}", currentName, i)
                    Dim fiNew As New System.IO.FileInfo(Path.Combine(fi.DirectoryName, String.Format("{0}{1}", newName, fi.Extension)))
                    If Not fiNew.Exists Then
                        newFileName = fiNew.FullName
                        Exit For
                    End If
                Next
            End If
        End If

        Return newFileName

    End Function

    ''' <summary>
    ''' Concatenates "|id|" for each process named exactly EXCEL, for example "|12||34|". With none
    ''' running the result stays Nothing, which VB string comparisons treat as empty.
    ''' </summary>
    Public Function GetAlreadyOpenedExcel() As String
        'get processs ID of all open excel
        'returnvalue
        'Return Values Found: "|"+ ProcessID 1+ "|"+ ProcessID 2  ... if more than 1 Excel App.
        'Return Values not found: ""

        Try
            Dim ColProcesses As System.Diagnostics.Process() = Process.GetProcesses
            Dim i As Integer
            Dim result As String = Nothing

            For i = 0 To ColProcesses.GetUpperBound(0)

                If Not ColProcesses(i) Is Nothing Then
                    If ColProcesses(i).ProcessName = "EXCEL" Then
                        result = result + "|" + ColProcesses(i).Id.ToString + "|"
                    End If
                End If
            Next
            If result = "0" Then
                result = ""
            End If
            Return result
        Catch ex As Exception
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Returns the ID of the first EXCEL process whose "|id|" is absent from the snapshot, or the
    ''' first EXCEL process at all when the snapshot is empty. Returns "" when none is found or
    ''' enumeration throws.
    ''' </summary>
    Public Function GetNewProcess(ByVal oldProcessesString As String) As String
        'In this function you have to find the new started opend excel App which is visible with the OLE
        'You know which Apps were opend before the OLE started. THe OLE starts a new excel app and starts to working with it.
        'The only (known) way to put this Excel App on the screen to the front, is to use the right area ID, which might be different 
        'from the one, which Excel is showing at the moment.
        '
        'returnvalue
        'Return Values Found: ProcessID 1+ "|"
        'Return Values not found: ""

        Try
            Dim ColProcesses As System.Diagnostics.Process() = Process.GetProcesses()
            Dim i As Integer
            For i = 0 To ColProcesses.GetUpperBound(0)
                If Not ColProcesses(i) Is Nothing Then
                    If ColProcesses(i).ProcessName = "EXCEL" Then
                        If oldProcessesString = String.Empty Then
                            Return ColProcesses(i).Id.ToString
                        Else 'check if the process is not running befor searching
                            If oldProcessesString.IndexOf("|" + ColProcesses(i).Id.ToString + "|") = -1 Then
                                Return ColProcesses(i).Id.ToString
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Return ""
    End Function


    Public Sub KillExcelProcess(ByVal ProcessID As String)
        Try
            ' The string ID is converted to an integer by VB; an empty or unknown ID throws, and
            ' the Catch below absorbs it.
            Dim SingleProcess As Process = Process.GetProcessById(ProcessID)
            If SingleProcess Is Nothing Then
            Else
                SingleProcess.Kill() 'we know we are killing the out of date process
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region
End Class
