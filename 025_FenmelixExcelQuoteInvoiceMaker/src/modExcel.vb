' Generates Excel quote and invoice documents from templates by passing settings to the Excel side
' through a current-user registry key and temporary text files. OpenExcelToGenerateDocument writes
' the registry values, resolves the document folder and writes the field-list file, then starts a
' ThreadScanTemplate. threadScanTemplate_Completed reads that thread's results: it picks the
' record to merge, writes the data file and the product lines, names and copies the scanned file,
' and opens it through ThreadOpenExcel. The module-level writer, registry key and document folder
' are shared between these steps, so generation has to run before its completion step.
' ExportFieldNamesToFile must also run before any token extraction, because
' ExtractFieldsFromString reads the file it writes.
Imports System.IO
Imports System.Text
Imports Fenmelix.ACTExpo

Partial Module modExcel
    ''' <summary>
    ''' Set in threadScanTemplate_Completed from the first opportunity manually selected in the
    ''' grid, or else from the current record when the opportunity detail view is open; in any other
    ''' case it keeps whatever value it held before.
    ''' </summary>
    Public OppToBeUsedForNamingConvention As Act.Framework.Opportunities.Opportunity
    ''' <summary>
    ''' Passed to GetNewNameBasedOnNamingConvention when the merged document's file name is built.
    ''' </summary>
    Dim AutoNumberValue As String
    ''' <summary>
    ''' Shared writer: ExportFieldNamesToFile uses it for the field-list file and
    ''' threadScanTemplate_Completed reuses it to append product lines to the data file.
    ''' WriteFieldValueStringToDataFile has a parameter of the same name, which hides this field
    ''' inside that method.
    ''' </summary>
    Dim sWriter As StreamWriter
    ''' <summary>
    ''' CreateSubKey opens the key if it exists and creates it otherwise, giving a writable key for
    ''' the module's lifetime. Every value is stored as a string, and Boolean options are stored
    ''' through ToString as "True" or "False".
    ''' </summary>
    Dim ExcelKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Plugin.VBA_REGSETTINGS_PATH)
    ''' <summary>
    ''' The upper bound of 7 gives eight slots, indices 0 to 7.
    ''' </summary>
    Public sUserFieldLabels(7) As String
    ''' <summary>
    ''' Filled by GetFieldNames with the real names behind the "P" tokens of the scanned cells,
    ''' sorted and without duplicates; it is Nothing when no product token maps to a name.
    ''' </summary>
    Public sProductFields() As String
    ''' <summary>
    ''' Holds the current scan; threadScanTemplate_Completed reads back the options and cell lists
    ''' stored on it.
    ''' </summary>
    Public WithEvents threadScanTemplate As ThreadScanTemplate
    ''' <summary>
    ''' Written by OpenExcelToGenerateDocument and read later by threadScanTemplate_Completed to
    ''' build the NameToSave registry value.
    ''' </summary>
    Dim DefaultDocumentLocation As String
    ''' <summary>
    ''' Prepares the registry and the field-list file for a merge and then starts the template scan,
    ''' returning the result of Launch. TempFile is the file the Excel side opens, while
    ''' TemplateName is only used for its extension when choosing which field set to export.
    ''' </summary>
    Public Function OpenExcelToGenerateDocument(ByVal frmMain As FormMain, ByVal TempFile As String, ByVal TemplateName As String, ByVal AttachFile As Boolean, ByVal UpdateContact As Boolean, ByVal UseRegularNextNumber As Boolean, ByVal AutoNumber As Autonumber, ByVal BypassNumber As String) As Boolean

        ' Exit Function leaves the Boolean result at its default, so the caller receives False and
        ' no registry value is written.
        If TemplateName = "" Then
            'We shouldn't get there
            Exit Function
        End If

        ' "False" marks a merge; OpenTemplateForEdition writes "True" to the same value.
        ExcelKey.SetValue("EditTemplate", "False")
        ExcelKey.SetValue("AutoTransferData", UpdateContact.ToString)
        ExcelKey.SetValue("AutoAttach", AttachFile.ToString)
        ExcelKey.SetValue("TemplateName", TempFile)
        ExcelKey.SetValue("AppPath", Plugin.ThisAddon.DataFolder)
        ExcelKey.SetValue("DefaultTemplateLocation", Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER))

        ' The folder from the settings is the fallback. A non-empty DefaultDocumentLocation on the
        ' autonumber selected in the combo box replaces it. For example, a setting of "C:\Docs"
        ' with an autonumber folder of "D:\Quotes" gives "D:\Quotes", and an empty autonumber
        ' folder keeps "C:\Docs". Any exception, such as a selected item that cannot be cast to
        ' Autonumber, is swallowed and leaves the fallback in place.
        DefaultDocumentLocation = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DOCUMENT_FOLDER)
        Try
            If frmMain.cboAutoNumber.SelectedItem IsNot Nothing Then
                ' This reads the combo box selection, not the AutoNumber argument, although both
                ' are Autonumber values.
                Dim sDefaultDocumentLocation = CType(frmMain.cboAutoNumber.SelectedItem, Autonumber)
                If sDefaultDocumentLocation IsNot Nothing Then
                    If sDefaultDocumentLocation.DefaultDocumentLocation <> "" Then
                        DefaultDocumentLocation = sDefaultDocumentLocation.DefaultDocumentLocation
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        ExcelKey.SetValue("DefaultDocumentLocation", DefaultDocumentLocation)
        ExcelKey.SetValue("AttachType", CStr(GetAttachType))

        ' The field-list file has to exist before the scan, because token extraction after the
        ' scan looks display names up in it.
        ExportFieldNamesToFile(TemplateName)
        ' Every option is stored on the thread object so that threadScanTemplate_Completed can
        ' read it back through th.
        threadScanTemplate = New ThreadScanTemplate(frmMain, TempFile, TemplateName, AttachFile, UpdateContact, UseRegularNextNumber, AutoNumber, BypassNumber)
        Return threadScanTemplate.Launch()  ' We need to read cell contents from the main thread. We may revise that later if necessary but this thread should be very quick
    End Function

    ''' <summary>
    ''' Completes a merge after the scan. It chooses the record from the current view, or for
    ''' opportunities chooses a linked contact, company or group according to the template's
    ''' extension. It then writes record data and product data, copies the scanned workbook under
    ''' its convention name, opens it in Excel and calls Listen for the current record. It returns
    ''' True on success; a cancelled dialog or an empty name makes it return False.
    ''' </summary>
    Public Function threadScanTemplate_Completed(ByVal th As ThreadScanTemplate) As Boolean
        Dim ACTAPPLType As ACTFunctions.TableType = ACTFunctions.GetTableTypeFromView(Plugin.ACTAPPL)
        ' SalesRecord stays Nothing for views not listed below, or for an opportunity with no
        ' linked records of the template's type, and it is still passed to CreateDataFile.
        Dim SalesRecord = Nothing
        Dim RecordType As ACTFunctions.TableType = 0
        Dim CurrentView As ACTFunctions.ViewType = ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL)

        ' The data file type follows the view unless an opportunity view overrides it with the
        ' template's record type.
        Dim DataFileType As ACTFunctions.TableType = ACTAPPLType

        Dim CurrentOpp As Act.Framework.Opportunities.Opportunity = Nothing
        ' A manual grid selection takes precedence over the opportunity open in the detail view.
        If Plugin.SelectedOppsManuallySelectedInGrid.Count > 0 Then
            OppToBeUsedForNamingConvention = Plugin.SelectedOppsManuallySelectedInGrid(0)
        Else
            If CurrentView = ACTFunctions.ViewType.ViewOpportunity Then
                OppToBeUsedForNamingConvention = CType(ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL), Act.Framework.Opportunities.Opportunity)
            End If
        End If
        Select Case CurrentView
            Case ACTFunctions.ViewType.ViewContact
                SalesRecord = Plugin.ACTAPPL.ApplicationState.CurrentContact
                RecordType = ACTFunctions.TableType.Contact
            Case ACTFunctions.ViewType.ViewCompany
                SalesRecord = Plugin.ACTAPPL.ApplicationState.CurrentCompany
                RecordType = ACTFunctions.TableType.Company
            Case ACTFunctions.ViewType.ViewGroup
                RecordType = ACTFunctions.TableType.Group
                SalesRecord = Plugin.ACTAPPL.ApplicationState.CurrentGroup
            Case ACTFunctions.ViewType.ViewOpportunity, ACTFunctions.ViewType.ViewOpportunityGrid
                Dim NewName As String
                If CurrentView = ACTFunctions.ViewType.ViewOpportunity Then
                    CurrentOpp = ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL)
                ElseIf Plugin.SelectedOppsManuallySelectedInGrid.Count > 0 Then
                    CurrentOpp = Plugin.SelectedOppsManuallySelectedInGrid(0)
                End If
                ' The template's last four characters are upper-cased and compared with the
                ' extension constants; a template ending in "x.abcd" yields "ABCD". When nothing
                ' matches, RecordType stays 0, DataFileType keeps the view type and SalesRecord
                ' stays Nothing.
                NewName = Microsoft.VisualBasic.Right(th.Template, 4).ToUpper
                If NewName = Plugin.CONTACT_TEMPLATE_EXTENSION Then
                    RecordType = ACTFunctions.TableType.Contact
                    DataFileType = ACTFunctions.TableType.Contact
                    ' Linked contacts are sorted by full name ascending, so a single contact is
                    ' used directly. When there are several, the user picks one in frmRecords, and
                    ' cancelling that dialog ends the function with False.
                    Dim cfd As Act.Framework.Contacts.ContactFieldDescriptor = Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptor("TBL_CONTACT.FULLNAME")
                    Dim sortList(0) As Act.Shared.Collections.SortCriteria
                    sortList(0) = New Act.Shared.Collections.SortCriteria(CType(cfd, ComponentModel.PropertyDescriptor), System.ComponentModel.ListSortDirection.Ascending)

                    Dim lContacts As Act.Framework.Contacts.ContactList = CurrentOpp.GetContacts(sortList)
                    If lContacts.Count > 0 Then
                        SalesRecord = lContacts(0)

                        If lContacts.Count > 1 Then
                            Dim Form As New frmRecords(lContacts, ACTFunctions.TableType.Contact, ACTFunctions.TableType.Opportunity)
                            If Form.ShowDialog() = DialogResult.OK Then
                                SalesRecord = Form.ReturnedRecord
                            Else
                                Exit Function
                            End If
                        End If
                    End If
                ElseIf NewName = Plugin.COMPANY_TEMPLATE_EXTENSION Then
                    RecordType = ACTFunctions.TableType.Company
                    DataFileType = ACTFunctions.TableType.Company
                    Dim cfd As Act.Framework.Companies.CompanyFieldDescriptor = Plugin.ACTAPPL.ActFramework.Companies.GetFieldDescriptor("TBL_COMPANY.NAME")
                    Dim sortList(0) As Act.Shared.Collections.SortCriteria
                    sortList(0) = New Act.Shared.Collections.SortCriteria(CType(cfd, ComponentModel.PropertyDescriptor), System.ComponentModel.ListSortDirection.Ascending)

                    Dim lCompanies As Act.Framework.Companies.CompanyList = CurrentOpp.GetCompanies(sortList)
                    If lCompanies.Count > 0 Then
                        SalesRecord = lCompanies(0)
                        If lCompanies.Count > 1 Then
                            Dim Form As New frmRecords(lCompanies, ACTFunctions.TableType.Company, ACTFunctions.TableType.Opportunity)
                            If Form.ShowDialog() = DialogResult.OK Then
                                SalesRecord = Form.ReturnedRecord
                            Else
                                Exit Function
                            End If
                        End If
                    End If
                ElseIf NewName = Plugin.GROUP_TEMPLATE_EXTENSION Then
                    RecordType = ACTFunctions.TableType.Group
                    DataFileType = ACTFunctions.TableType.Group
                    Dim cfd As Act.Framework.Groups.GroupFieldDescriptor = Plugin.ACTAPPL.ActFramework.Groups.GetFieldDescriptor("TBL_GROUP.NAME")
                    Dim sortList(0) As Act.Shared.Collections.SortCriteria
                    sortList(0) = New Act.Shared.Collections.SortCriteria(CType(cfd, ComponentModel.PropertyDescriptor), System.ComponentModel.ListSortDirection.Ascending)

                    Dim lGroups As Act.Framework.Groups.GroupList = CurrentOpp.GetGroups(sortList)
                    If lGroups.Count > 0 Then
                        SalesRecord = lGroups(0)
                        If lGroups.Count > 1 Then
                            Dim Form As New frmRecords(lGroups, ACTFunctions.TableType.Group, ACTFunctions.TableType.Opportunity)
                            If Form.ShowDialog() = DialogResult.OK Then
                                SalesRecord = Form.ReturnedRecord
                            Else
                                Exit Function
                            End If
                        End If
                    End If
                End If
        End Select
        ' Record data is written first; the product writer below opens the same temporary data
        ' file in append mode, so product lines follow the record lines.
        CreateDataFile(SalesRecord, DataFileType, th.sCellsWithRecordField, th.sCellsWithMyRecordField, th.UseRegularNextNumber, th.AutoNumber, th.BypassNumber)
        'We need to write the product's data if the action item has a field mapped to a product field.
        If th.sCellsWithProductField IsNot Nothing Then
            ' Only product tokens that map to a known field produce names; when none do,
            ' sProductFields is Nothing and no product data is written.
            sProductFields = GetFieldNames(th.sCellsWithProductField, "P")
            If th.sCellsWithProductField IsNot Nothing AndAlso sProductFields IsNot Nothing Then
                ' When the special-version flag is set and the view is the opportunity grid,
                ' frmSales handles product selection. Either No or Cancel from that dialog ends
                ' the merge with False.
                If Plugin.SpecialVersionForQuabemex AndAlso CurrentView = ACTFunctions.ViewType.ViewOpportunityGrid Then
                    'This is the reverse of a standard situation
                    Dim sForm As New frmSales(ACTAPPLType)
                    If sForm.ShowDialog = DialogResult.No OrElse sForm.DialogResult = DialogResult.Cancel Then
                        Return False
                    End If
                ElseIf CurrentView <> ACTFunctions.ViewType.ViewOpportunity AndAlso _
                        CurrentView <> ACTFunctions.ViewType.ViewOpportunityGrid Then
                    ' Views other than the opportunity views have no current opportunity, so
                    ' frmSales is used here too, with the same No or Cancel exit.
                    Dim sForm As New frmSales(ACTAPPLType)
                    If sForm.ShowDialog = DialogResult.No OrElse sForm.DialogResult = DialogResult.Cancel Then
                        Return False
                    End If
                ElseIf CurrentOpp IsNot Nothing Then
                    Dim userInput As Object
                    Try
                        Dim sF As Act.Framework.ComponentModel.DBFieldDescriptor = Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor("TBL_PRODUCTSERVICE.CREATEDATE")
                        If sF IsNot Nothing Then
                            Dim sortList(0) As Act.Shared.Collections.SortCriteria
                            sortList(0) = New Act.Shared.Collections.SortCriteria(CType(sF, ComponentModel.PropertyDescriptor), ComponentModel.ListSortDirection.Ascending)
                            userInput = CurrentOpp.GetProducts(sortList)
                        Else
                            userInput = CurrentOpp.GetProducts(Nothing)
                        End If
                    Catch ex As Exception
                        userInput = GetSortedListOfOppProducts(CurrentOpp.GetProducts(Nothing))
                    End Try
                    ' The second argument True opens the file in append mode, keeping the record
                    ' lines written by CreateDataFile; each branch inside the userInput check
                    ' closes the writer.
                    sWriter = New StreamWriter(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION) & Plugin.DATA_TEMP_FILENAME, True, Encoding.Default)
                    If userInput IsNot Nothing Then
                        ' With several products the user is asked whether to pick individual ones,
                        ' with No as the default button. Yes opens frmProducts with the writer, No
                        ' writes every product, and Cancel ends with False. Comparing a
                        ' DialogResult with MsgBoxResult works because Yes, No and Cancel have the
                        ' same numeric values in both enumerations.
                        If userInput.Count > 1 Then
                            frmSales.iProductCount = 0
                            Select Case MessageBox.Show("The opportunity named '" & CurrentOpp.Name & "' has more than 1 product." & vbCr & "Do you want to select individual products?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                Case MsgBoxResult.Yes
                                    Dim frm As New frmProducts(CurrentOpp, sWriter)
                                    If frm.ShowDialog = DialogResult.Cancel Then
                                        'The product selections were canceled
                                        sWriter.Close()
                                        Return False
                                    Else
                                        sWriter.Close()
                                    End If
                                Case MsgBoxResult.No
                                    For iProduct As Integer = 0 To (userInput.Count - 1)
                                        Call frmSales.WriteProductData(sWriter, CurrentOpp, userInput(iProduct)) ' Don't ever forget to close this sWriter in all paths!
                                    Next
                                    sWriter.Close()
                                Case MsgBoxResult.Cancel
                                    sWriter.Close()
                                    Return False
                            End Select
                        ElseIf userInput.Count = 1 Then
                            frmSales.iProductCount = 0
                            Call frmSales.WriteProductData(sWriter, CurrentOpp, userInput(0))
                            sWriter.Close()
                        Else
                            frmSales.iProductCount = 0
                            Call frmSales.WriteProductData(sWriter, CurrentOpp, Nothing)
                            sWriter.Close()
                        End If
                    End If
                End If
            End If
        End If
        ' The naming convention combines the template, record type, chosen record and autonumber
        ' value into a bare file name.
        Dim namedfilename = GetNewNameBasedOnNamingConvention(th.Template, RecordType, SalesRecord, AutoNumberValue)

        ' The extension is appended explicitly after illegal characters are removed. A convention
        ' result of "Quote 01.23" therefore becomes "<temp folder>Quote 01.23.xlsm", and FileInfo
        ' later reports ".xlsm" as the extension rather than ".23".
        If Excel.isExcelFileNewFormat(th.Template) Then 'So we had something called, namedfilename.xls. If namedfilename contained something like 01.23 it's a problem.
            namedfilename = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION) & Fenmelix.ACTExpo.Windows.Windows.RemoveCharactersIllegalForFileNaming(namedfilename) & ".xlsm"
        Else
            namedfilename = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION) & Fenmelix.ACTExpo.Windows.Windows.RemoveCharactersIllegalForFileNaming(namedfilename) & ".xls"
        End If
        ' When the target differs from the scanned file, the file is copied over any existing
        ' target, and the scanned file is deleted in Finally whether or not the copy worked. When
        ' the names are equal, no copy is made and the scanned file is kept.
        If namedfilename <> th.ScannedFile Then
            Try
                System.IO.File.Copy(th.ScannedFile, namedfilename, True)    'We're going to possibly change quite a few fields while still very fast
            Catch ex As Exception
                ' After 30000 failed attempts TryNextAvailableName returns Nothing, and the check
                ' below catches that case.
                namedfilename = TryNextAvailableName(th.ScannedFile, namedfilename)
            Finally
                Try
                    System.IO.File.Delete(th.ScannedFile)
                Catch ex As Exception
                End Try
            End Try
        End If

        ' The path built above always holds the temp folder and an extension, so only a Nothing
        ' from TryNextAvailableName reaches this branch; VB's = treats Nothing as equal to
        ' String.Empty. Exit Function returns False.
        If namedfilename = String.Empty Then
            MessageBox.Show("The document you are creating needs to have a name. Based on your naming convention and the current contact's data, the name of the merged document will be blank." & vbCrLf & _
                            "Check your naming convention under Options>Preferences and the content of the fields that you referenced in it, they are probably blank for the current contact.", Plugin.ThisAddon.Name)
            Exit Function
        End If

        Dim fi As New System.IO.FileInfo(namedfilename)
        ' The final path lies in the document folder and avoids existing files; removing the
        ' extension leaves the bare path, for example "C:\Docs\Quote 12".
        ExcelKey.SetValue("NameToSave", GetFinalDocumentFullXLSPath(fi.Name, DefaultDocumentLocation).Replace(fi.Extension, ""))
        ' The second argument is True only when the merge neither attaches the file nor updates
        ' the contact; OpenTemplateForEdition passes True for both flags.
        Dim TE As New ThreadOpenExcel(namedfilename, Not (th.AttachFile) And Not (th.UpdateContact), False)
        TE.Launch()
        ' Listen receives the ID and table type of the record current at this point, not
        ' necessarily SalesRecord.
        Listen(ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL).ID.ToString, ACTFunctions.GetTableTypeFromView(Plugin.ACTAPPL))
        Return True
    End Function

    ''' <summary>
    ''' Opens a template itself, not a copy, for editing. The registry flags turn edit mode on and
    ''' turn automatic transfer and attachment off, and the field list is exported using the
    ''' template path's extension. The function always returns True.
    ''' </summary>
    Public Function OpenTemplateForEdition(ByVal frmMain As FormMain, ByVal TempFile As String) As Boolean
        ExcelKey.SetValue("EditTemplate", "True")
        ExcelKey.SetValue("AutoTransferData", "False")
        ExcelKey.SetValue("AutoAttach", "False")
        ExcelKey.SetValue("TemplateName", TempFile)
        ExcelKey.SetValue("AppPath", Plugin.ThisAddon.DataFolder)
        ExcelKey.SetValue("DefaultTemplateLocation", Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER))
        ExportFieldNamesToFile(TempFile)
        Dim TE As New ThreadOpenExcel(TempFile, True, True)
        TE.Launch()
        Return True
    End Function

    ''' <summary>
    ''' Writes the field-list file read by ExtractFieldsFromString and by the Excel side. Under
    ''' [ProductFields] it writes product fields followed by opportunity fields. [Fields] holds the
    ''' view's or template's record fields, and [MyRecordFields] always holds contact fields; every
    ''' entry reads "Display=RealName". An Exit Sub inside the Try still runs Finally, so the writer
    ''' is closed and FieldListFile, AppPath and TemplateType are set even after a failure.
    ''' </summary>
    Public Sub ExportFieldNamesToFile(ByVal TemplateName As String)
        'TemplateName is introduced to guarantee that we check the extension of the template we're working with and not rely on what the addon manager thought the current view was.
        'This allows mistakes on users' part like trying to scan a company template in the contact view.
        Try
            ' The writer is shared at module level, so any writer left open by an earlier step is
            ' closed before the file is reopened.
            If sWriter IsNot Nothing Then
                Try
                    sWriter.Close()
                Catch ex As Exception
                End Try
            End If
            ' False means overwrite, so each export starts the file from scratch.
            sWriter = New StreamWriter(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION) & Plugin.DBFIELDS_TEMP_FILENAME, False, Encoding.Default)
            sWriter.WriteLine("[ProductFields]")
            If Plugin.Productfields IsNot Nothing Then
                For Each PF In Plugin.Productfields.Values
                    ' Product entries always carry a "Product " prefix: "Price" is written as
                    ' "Product Price=...", while "Product Name" is left unchanged. StartsWith here
                    ' is case-sensitive.
                    If PF.DisplayName.StartsWith("Product") Then
                        sWriter.WriteLine(PF.DisplayName & "=" & PF.RealName)
                    Else
                        sWriter.WriteLine("Product " & PF.DisplayName & "=" & PF.RealName)

                    End If
                Next
            End If

            ' No section header is written before these lines, so the opportunity fields sit under
            ' [ProductFields].
            Dim htFieldNames() As Act.Framework.ComponentModel.DBFieldDescriptor
            Dim sFieldNames() As String
            Dim i As Integer
            Try
                htFieldNames = Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptors
            Catch ex As Exception
                MessageBox.Show("Unable to retrieve the Opportunity field descriptors!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            If htFieldNames IsNot Nothing Then
                ' Null descriptors leave Nothing slots in the array. Array.Sort places Nothing
                ' before any string, and WriteLine writes those slots as empty lines.
                ReDim sFieldNames(htFieldNames.GetUpperBound(0))
                For i = 0 To htFieldNames.GetUpperBound(0)
                    If htFieldNames(i) IsNot Nothing Then
                        ' IndexOf <> 0 is also true when the text is absent (-1), so "Stage" is
                        ' written as "Opportunity Stage=...", while a name already starting with
                        ' "Opportunity" is left unprefixed.
                        If htFieldNames(i).DisplayName.IndexOf("Opportunity") <> 0 Then
                            sFieldNames(i) = "Opportunity " & htFieldNames(i).DisplayName & "=" & htFieldNames(i).Name
                        Else
                            sFieldNames(i) = htFieldNames(i).DisplayName & "=" & htFieldNames(i).Name
                        End If

                    End If
                Next
                Array.Sort(sFieldNames)
                For i = 0 To sFieldNames.GetUpperBound(0)
                    sWriter.WriteLine(sFieldNames(i))
                Next
            End If
            ' When no case matches, or an opportunity template has an unrecognised extension,
            ' htFieldNames still holds the opportunity descriptors. [Fields] then repeats them
            ' without the "Opportunity " prefix.
            Select Case ACTFunctions.GetTableTypeFromView(Plugin.ACTAPPL)
                Case ACTFunctions.TableType.Contact
                    Try
                        htFieldNames = Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptors
                    Catch ex As Exception
                        MessageBox.Show("Unable to retrieve the contact field descriptors!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                Case ACTFunctions.TableType.Company
                    Try
                        htFieldNames = Plugin.ACTAPPL.ActFramework.Companies.GetFieldDescriptors
                    Catch ex As Exception
                        MessageBox.Show("Unable to retrieve the company field descriptors!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                Case ACTFunctions.TableType.Group
                    Try
                        htFieldNames = Plugin.ACTAPPL.ActFramework.Groups.GetFieldDescriptors
                    Catch ex As Exception
                        MessageBox.Show("Unable to retrieve the group field descriptors!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                Case ACTFunctions.TableType.Opportunity
                    Dim NewName As String
                    NewName = Microsoft.VisualBasic.Right(TemplateName, 4).ToUpper
                    If NewName = Plugin.CONTACT_TEMPLATE_EXTENSION Then
                        Try
                            htFieldNames = Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptors
                        Catch ex As Exception
                            MessageBox.Show("Unable to retrieve the contact field descriptors!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    ElseIf NewName = Plugin.COMPANY_TEMPLATE_EXTENSION Then
                        Try
                            htFieldNames = Plugin.ACTAPPL.ActFramework.Companies.GetFieldDescriptors
                        Catch ex As Exception
                            MessageBox.Show("Unable to retrieve the company field descriptors!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    ElseIf NewName = Plugin.GROUP_TEMPLATE_EXTENSION Then
                        Try
                            htFieldNames = Plugin.ACTAPPL.ActFramework.Groups.GetFieldDescriptors
                        Catch ex As Exception
                            MessageBox.Show("Unable to retrieve the group field descriptors!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    End If
            End Select

            ' [Fields] entries carry no prefix; ExtractFieldsFromString looks "C" tokens up in
            ' this section.
            sWriter.WriteLine("[Fields]")
            If htFieldNames IsNot Nothing Then
                ReDim sFieldNames(htFieldNames.GetUpperBound(0))
                For i = 0 To htFieldNames.GetUpperBound(0)
                    If htFieldNames(i) IsNot Nothing Then
                        sFieldNames(i) = htFieldNames(i).DisplayName & "=" & htFieldNames(i).Name
                    End If
                Next
                Array.Sort(sFieldNames)
                For i = 0 To sFieldNames.GetUpperBound(0)
                    sWriter.WriteLine(sFieldNames(i))
                Next
            End If
            ' [MyRecordFields] is always built from contact descriptors, whatever the view or
            ' template.
            Try
                htFieldNames = Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptors
            Catch ex As Exception
                MessageBox.Show("Unable to retrieve the contact field descriptors!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            sWriter.WriteLine("[MyRecordFields]")
            If htFieldNames IsNot Nothing Then
                ReDim sFieldNames(htFieldNames.GetUpperBound(0))
                For i = 0 To htFieldNames.GetUpperBound(0)
                    If htFieldNames(i) IsNot Nothing Then
                        sFieldNames(i) = htFieldNames(i).DisplayName & "=" & htFieldNames(i).Name
                    End If
                Next
                Array.Sort(sFieldNames)
                For i = 0 To sFieldNames.GetUpperBound(0)
                    sWriter.WriteLine(sFieldNames(i))
                Next
            End If
        Catch ex As Exception
            ' Any other error is shown to the user, and Finally still closes the file and writes
            ' the registry values.
            MsgBox(ex.Message)
        Finally
            If sWriter IsNot Nothing Then
                Try
                    sWriter.Flush()
                    sWriter.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
            ExcelKey.SetValue("FieldListFile", Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION) & Plugin.DBFIELDS_TEMP_FILENAME)
            ExcelKey.SetValue("AppPath", Plugin.ThisAddon.DataFolder)
            ' TemplateType stores the view's table type as its numeric value in string form.
            ExcelKey.SetValue("TemplateType", CStr(ACTFunctions.GetTableTypeFromView(Plugin.ACTAPPL)))
        End Try
    End Sub
    ''' <summary>
    ''' Strings that isDate accepts are converted to Date and formatted through the Date overload;
    ''' any other string is returned unchanged.
    ''' </summary>
    Public Function FormatForExport(ByVal s As String) As String
        If Fenmelix.ACTExpo.Windows.Windows.isDate(s) Then
            Dim dt As Date
            dt = s
            Return FormatForExport(dt)
        End If
        Return s
    End Function
    ''' <summary>
    ''' Dates are formatted by Excel.ConvertDateAndTimeToExcelFormat.
    ''' </summary>
    Public Function FormatForExport(ByVal d As Date) As String
        Return Excel.ConvertDateAndTimeToExcelFormat(d)
    End Function
    ''' <summary>
    ''' Inserts a counter from 1 to 30000 before the extension and returns the first name the copy
    ''' succeeds for; "C:\Temp\Quote.xlsm" is tried as "Quote1.xlsm", then "Quote2.xlsm", and so on.
    ''' Because the copy overwrites, the loop only moves on when a copy throws. Nothing is returned
    ''' if every attempt fails.
    ''' </summary>
    Private Function TryNextAvailableName(ByVal SourceFile As String, ByVal DestFile As String) As String
        Dim fi As New System.IO.FileInfo(DestFile)
        Dim sFilExt As String
        sFilExt = fi.Extension

        For i As Integer = 1 To 30000
            fi = New System.IO.FileInfo(DestFile.Replace(sFilExt, "") & CStr(i) & sFilExt)

            Try
                System.IO.File.Copy(SourceFile, fi.FullName, True)
                Return fi.FullName
            Catch ex As Exception

            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes one "DisplayName=value" line for a field, formatting the value by its ACT field type.
    ''' A Nothing value writes no line. Without a descriptor, only the three today's-date names are
    ''' written, using the current time.
    ''' </summary>
    Friend Sub WriteFieldValueStringToDataFile(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor, _
                                                        ByVal DisplayName As String, ByVal Record As Object, _
                                                        ByVal sWriter As StreamWriter)
        Dim ReturnedVal As Object

        If f IsNot Nothing Then
            ReturnedVal = f.GetValue(Record)
            If ReturnedVal IsNot Nothing Then    'If the field could not be found
                Select Case f.ACTFieldType
                    ' For ACTFieldType 5, each CRLF is replaced by "||" so the value stays on a
                    ' single line of the data file.
                    Case 5
                        sWriter.WriteLine(DisplayName & "=" & FormatForExport(ReturnedVal).ToString.Replace(vbCrLf, "||"))
                    Case 14  'Bitmap field type
                        Dim bmp As System.Drawing.Bitmap = ReturnedVal
                        Dim sFilePath As String 'The temp file where we have our image
                        sFilePath = System.IO.Path.GetTempFileName
                        bmp.Save(sFilePath)
                        sWriter.WriteLine(DisplayName & "=" & "file://" & sFilePath)

                    Case 17  'Phone number field type, the country code may be wanted.
                        ' With the country-code setting on, the line is written as "=+<code>
                        ' <number>". If the phone descriptor is missing, or reading the value or
                        ' building the line throws, no line is written for this field.
                        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_COUNTRYCODE) = True Then
                            Dim phf As Act.Framework.Phones.PhoneNumberFieldDescriptor = Plugin.ACTAPPL.ActFramework.PhoneManager.GetPhoneNumberFieldDescriptor(f.Name)
                            If phf IsNot Nothing Then
                                Dim phv As Act.Framework.Phones.PhoneNumber = Nothing
                                Try
                                    phv = phf.GetValue(Record)
                                Catch ex As Exception
                                End Try
                                If phv IsNot Nothing Then

                                    Try
                                        sWriter.WriteLine(DisplayName & "=+" & phv.CountryCode & " " & FormatForExport(phv.FormattedNumber))

                                    Catch ex As Exception

                                        'This will crash if there's no country code which is very unlikely
                                    End Try
                                End If
                            End If
                        Else
                            sWriter.WriteLine(DisplayName & "=" & FormatForExport(ReturnedVal))
                        End If
                    Case Else
                        sWriter.WriteLine(DisplayName & "=" & FormatForExport(ReturnedVal))
                End Select
            End If
        Else
            ' These are the exact upper-case names that ExtractFieldsFromString keeps without an
            ' INI lookup, so they reach this branch with no descriptor.
            If DisplayName = "TODAY'S DATE" OrElse _
                DisplayName = "TODAY'S DATE (SHORT)" OrElse _
                DisplayName = "TODAY'S DATE (LONG)" Then
                sWriter.WriteLine(DisplayName & "=" & FormatForExport(Date.Now))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gathers the distinct real field names for one token letter across all scanned cells. Result
    ''' is sorted after each addition so that Array.BinarySearch stays valid for the duplicate
    ''' check. It returns Nothing when there are no cells or no mapped names. Nothing entries from
    ''' ExtractFieldsFromString are skipped.
    ''' </summary>
    Private Function GetFieldNames(ByVal sCells() As String, ByVal FieldLetter As String) As String()
        'This functions analyzes cell contents to find special fields (like [[P:Name]], [[C:Name]] and [[My:MyName]])
        'and it take a field letter to specify which one to look for.
        Dim Result() As String = Nothing
        Dim Found() As String
        Dim i As Integer

        If sCells IsNot Nothing Then
            For i = 0 To sCells.GetUpperBound(0)
                If sCells(i) <> "" Then
                    Found = ExtractFieldsFromString(sCells(i), FieldLetter)
                    If Found IsNot Nothing Then
                        Dim j As Integer
                        For j = 0 To Found.GetUpperBound(0)
                            If Found(j) IsNot Nothing Then
                                If Result Is Nothing Then
                                    ReDim Result(0)
                                    Result(0) = Found(j)
                                Else
                                    If Array.BinarySearch(Result, Found(j)) < 0 Then
                                        ReDim Preserve Result(Result.GetUpperBound(0) + 1)
                                        Result(Result.GetUpperBound(0)) = Found(j)
                                    End If
                                End If
                                Array.Sort(Result)
                            End If
                        Next
                    End If
                End If
            Next
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Finds each "[[&lt;Prefix&gt;:" token in the upper-cased text and takes the text up to the
    ''' closing marker: ".ROW" for P tokens and "]]" for C and MY tokens. The display name is mapped
    ''' to its real name through the field-list INI section. Found starts with one Nothing slot,
    ''' which stays in the result and sorts first.
    ''' </summary>
    Private Function ExtractFieldsFromString(ByVal sString As String, ByVal Prefix As String) As String()
        'Returns a list of fields that are required in the data file for this scan
        Dim sPrefix As String
        Dim sFieldName As String
        Dim sCloseField As String
        Dim i, j As Integer
        Dim Ini As Files.OldIniFile
        Ini = New Files.OldIniFile(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION) & Plugin.DBFIELDS_TEMP_FILENAME)
        Dim Found(0) As String

        Dim sSection As String
        sSection = Nothing
        ' Upper-casing lets the case-sensitive IndexOf for ".ROW" and "]]" match whatever case the
        ' template used, while the prefix search ignores case.
        sString = sString.ToUpper
        Select Case Prefix.ToUpper
            Case "P"
                sSection = "ProductFields"
                sCloseField = ".ROW"
            Case "C"
                sSection = "Fields"
                sCloseField = "]]"
            Case "MY"
                sSection = "MyRecordFields"
                sCloseField = "]]"
        End Select
        sPrefix = "[[" & Prefix & ":"
        Do
            i = sString.IndexOf(sPrefix, i, StringComparison.CurrentCultureIgnoreCase)
            If i <> -1 Then
                j = sString.IndexOf(sCloseField, i)
                If j <> -1 Then
                    ' For "[[C:FIRST NAME]]" the prefix is four characters long and "]]" is at
                    ' index 14, so Substring(4, 10) yields "FIRST NAME", which is then looked up
                    ' under "Fields".
                    sFieldName = sString.Substring(i + sPrefix.Length, j - i - sPrefix.Length).ToUpper
                    If sFieldName <> "TODAY'S DATE" AndAlso sFieldName <> "TODAY'S DATE (LONG)" AndAlso sFieldName <> "TODAY'S DATE (SHORT)" Then
                        sFieldName = Ini.GetKeyValue(sSection, sFieldName)
                    End If

                    ' Found is sorted after every addition, so BinarySearch remains valid and a
                    ' repeated token adds only one entry.
                    If Array.BinarySearch(Found, sFieldName) < 0 Then
                        ReDim Preserve Found(Found.GetUpperBound(0) + 1)
                        Found(Found.GetUpperBound(0)) = sFieldName
                        Array.Sort(Found)
                    End If
                    ' The next search resumes at the closing marker; the loop ends when no prefix
                    ' remains or when a prefix has no closing marker.
                    i = j
                Else
                    i = -1
                End If
            End If
        Loop While i <> -1
        Return Found
    End Function

    ''' <summary>
    ''' Returns the document-folder path for BaseName when no file of that name exists yet,
    ''' otherwise the first numbered variant that does not exist.
    ''' </summary>
    Private Function GetFinalDocumentFullXLSPath(ByVal BaseName As String, ByVal DefaultDocumentLocation As String) As String
        Dim n As Integer
        ' The empty string remains the result when all 30000 numbered names already exist.
        GetFinalDocumentFullXLSPath = ""
        fFileInfo = New IO.FileInfo(DefaultDocumentLocation & "\" & BaseName)
        If fFileInfo.Exists Then
            For n = 1 To 30000
                ' The counter goes before the extension, so "Quote 12.xlsm" becomes
                ' "Quote 121.xlsm"; after the caller strips ".xlsm" that reads "Quote 121".
                fFileInfo = New IO.FileInfo(DefaultDocumentLocation & "\" & IO.Path.GetFileNameWithoutExtension(BaseName) & CStr(n) & IO.Path.GetExtension(BaseName))
                If Not fFileInfo.Exists Then
                    GetFinalDocumentFullXLSPath = fFileInfo.FullName
                    Exit For
                End If
            Next
        Else
            GetFinalDocumentFullXLSPath = fFileInfo.FullName
        End If
    End Function

End Module
