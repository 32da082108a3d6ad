' Lets the user pick opportunities for the current contact, company or group and writes their
' product and opportunity fields as numbered [ProductN] sections into a temporary data file. On
' load the form reads saved filter settings, lists matching opportunities in lvwSales, and keeps
' the shared iOrder array as the display order of indexes into aList. Filter changes call
' RefreshList, which rebuilds aList through GetFilter and GetDates, and the Up/Down buttons
' rearrange iOrder and redraw the rows without sorting. OK maps the selected rows back to aList by
' the index stored in each row's text and passes them to WriteData, which calls the shared
' WriteProductData once per product. The bLoading flag must stay True while controls are first
' filled, so their change events do not trigger RefreshList before the lists exist.
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Act.Framework.InterColumns
Imports Act.Framework.Opportunities
Imports ACT.Standard
Imports Fenmelix.ACTExpo
Imports System.ComponentModel
Imports Windows = System.Windows

Friend Class frmSales
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Record kind the form was opened for; it decides which current record and which opportunity
    ''' queries are used in both Load and RefreshList.
    ''' </summary>
    Private _t As ACTFunctions.TableType
    ''' <summary>
    ''' aList is the list every row indexes into by its text; aList2 holds the contacts'
    ''' opportunities of a company or group and is merged into aList when it has items.
    ''' </summary>
    Private aList, aList2 As OpportunityList
    ''' <summary>
    ''' Shared so frmProducts and the shared WriteProductData write through the same open stream
    ''' that WriteData creates.
    ''' </summary>
    Public Shared sWriter As IO.StreamWriter
    ''' <summary>
    ''' Running section number for the [ProductN] headers; it is reset to zero on each load and
    ''' raised by one per written section.
    ''' </summary>
    Public Shared iProductCount As Integer
    ''' <summary>
    ''' Comma-separated manager user names used by GetFilter, or the ALL_USERS value, which means no
    ''' manager filter is added.
    ''' </summary>
    Private sUsersList As String
    Private fStatus, fProductName As DBFieldDescriptor

    Dim curRecord As Object
    ''' <summary>
    ''' Two sort keys built in Load, first by status and then by product name, passed to every
    ''' opportunity query made with filters.
    ''' </summary>
    Dim Sort(1) As Act.Shared.Collections.SortCriteria
    ''' <summary>
    ''' True while Load fills the controls; each change handler checks it so settings restored into
    ''' the controls do not start a refresh.
    ''' </summary>
    Dim bLoading As Boolean
    ''' <summary>
    ''' Display order of the rows: iOrder(k) is the aList index shown in row k. PopulateList reads
    ''' it directly, so callers fill it before calling.
    ''' </summary>
    Dim iOrder() As Integer
    ''' <summary>
    ''' Values match the item positions added to cboShowFor (0 both lists, 1 the record itself, 2
    ''' its contacts), so RefreshList compares SelectedIndex against them.
    ''' </summary>
    Private Enum ShowForType
        All
        Record
        RecordContacts
    End Enum

    ''' <summary>
    ''' Size is restored from saved settings here, before Load runs, so the form opens at the size
    ''' it had when last closed in normal state.
    ''' </summary>
    Sub New(ByVal t As ACTFunctions.TableType)
        InitializeComponent()
        _t = t
        Me.Width = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_WINDOW_WITH)
        Me.Height = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_WINDOW_HEIGHT)
    End Sub

    ''' <summary>
    ''' Sort descriptors must exist before any query below uses the Sort array, and bLoading is
    ''' raised before restoring saved values into the combo and checkboxes so their change events
    ''' are ignored.
    ''' </summary>
    Private Sub frmSales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fStatus = ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor("TBL_OPPORTUNITY.STATUSNUM")
        fProductName = ACTAPPL.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptor("TBL_PRODUCTSERVICE.NAME", True)
        Sort(0) = New Act.Shared.Collections.SortCriteria(fStatus)
        Sort(1) = New Act.Shared.Collections.SortCriteria(fProductName)

        bLoading = True

        iProductCount = 0
        ' Filling cboDates sets its SelectedIndex to the saved value; GetFilter later depends on
        ' that index.
        Populate_cboDates(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_DATES))
        chkOpen.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_OPEN)
        chkWon.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_WON)
        chkLost.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_LOST)
        chkInactive.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_INACTIVE)
        sUsersList = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_USERS)

        ' When opportunities were already chosen in the grid, the list is skipped entirely: they
        ' are written at once and the form closes.
        If SelectedOppsManuallySelectedInGrid.Count > 0 Then
            WriteData(SelectedOppsManuallySelectedInGrid)
            Me.Close()
        Else
            ' First pass without sort or filter only checks whether the record has any
            ' opportunities at all, before the filtered list is built.
            Select Case _t

                Case ACTFunctions.TableType.Contact
                    curRecord = ACTAPPL.ApplicationState.CurrentContact
                    aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByContact(CType(curRecord.ID, Guid))
                Case ACTFunctions.TableType.Company
                    curRecord = ACTAPPL.ApplicationState.CurrentCompany
                    aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompany(CType(curRecord.ID, Guid))
                    aList2 = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompanyContacts(curRecord, Nothing)
                Case ACTFunctions.TableType.Group
                    curRecord = ACTAPPL.ApplicationState.CurrentGroup
                    aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroup(CType(curRecord.ID, Guid))
                    aList2 = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroupContacts(curRecord, Nothing)
                Case ACTFunctions.TableType.Opportunity
                    aList = Nothing
                    aList2 = Nothing
            End Select

            ' Only the Contact path leaves aList2 as Nothing, so aList alone is checked there;
            ' company and group paths count both lists together.
            If aList2 Is Nothing Then
                If Not aList Is Nothing Then
                    If aList.Count = 0 Then
                        ' Assigning the message box answer to DialogResult ends this modal form
                        ' with Yes or No, so the caller decides whether to continue without
                        ' products.
                        DialogResult = MessageBox.Show("There are no opportunities associated with the current " & _t.ToString.ToLower & " but the template contains references to product fields." & vbCr & _
                                                       "Do you want to continue anyway?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                        Exit Sub
                    End If
                End If
            Else
                If Not aList Is Nothing Then
                    If aList.Count + aList2.Count = 0 Then
                        DialogResult = MessageBox.Show("There are no opportunities associated with the current " & _t.ToString.ToLower & " but the template contains references to product fields." & vbCr & _
                                                       "Do you want to continue anyway?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                        Exit Sub
                    End If
                End If
            End If

            ' A stored width of zero keeps the designer width for that column; any failure while
            ' reading column settings is ignored and leaves the defaults.
            Try
                For i As Integer = 0 To lvwSales.Columns.Count - 1
                    If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_COLUMN(i)) <> 0 Then
                        lvwSales.Columns.Item(i).Width = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_COLUMN(i))
                    End If
                Next
            Catch ex As Exception

            End Try

            ' Second pass builds the real list with Sort and GetFilter. Company and group start on
            ' index 1 (the record's own opportunities); contacts cannot switch scope, so the combo
            ' is disabled.
            Select Case _t
                Case ACTFunctions.TableType.Contact
                    cboShowFor.Enabled = False
                    curRecord = ACTAPPL.ApplicationState.CurrentContact
                    aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByContact(CType(curRecord.ID, Guid), Sort, GetFilter())
                Case ACTFunctions.TableType.Company
                    cboShowFor.Items.AddRange(New String() {"All", "Company", "Company Contacts"})
                    cboShowFor.SelectedIndex = 1
                    curRecord = ACTAPPL.ApplicationState.CurrentCompany
                    aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompany(CType(curRecord.ID, Guid), Sort, GetFilter())
                Case ACTFunctions.TableType.Group
                    cboShowFor.Items.AddRange(New String() {"All", "Group", "Group Contacts"})
                    cboShowFor.SelectedIndex = 1
                    curRecord = ACTAPPL.ApplicationState.CurrentGroup
                    aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroup(CType(curRecord.ID, Guid), Sort, GetFilter())
            End Select
            ' Starts with the identity order, e.g. three opportunities give iOrder = {0, 1, 2}, so
            ' row k first shows aList item k.
            ReDim iOrder(aList.Count - 1)
            For i As Integer = 0 To iOrder.GetUpperBound(0)
                iOrder(i) = i
            Next
            PopulateList(iOrder, 0, True)
            lvwSales.Focus()
            bLoading = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds aList for the current filters and the cboShowFor scope, then redraws the list from
    ''' a fresh identity order. With no status checkbox ticked the list is simply emptied and no
    ''' query runs.
    ''' </summary>
    Private Sub RefreshList()
        If chkOpen.Checked = False And chkInactive.Checked = False And chkLost.Checked = False And chkWon.Checked = False Then
            lvwSales.Items.Clear()
        Else
            ' Cleared first so that only the "All" scope below fills it and triggers the merge
            ' step.
            aList2 = Nothing
            Select Case _t
                Case ACTFunctions.TableType.Contact
                    aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByContact(CType(curRecord.ID, Guid), Sort, GetFilter())
                Case ACTFunctions.TableType.Company
                    Select Case cboShowFor.SelectedIndex
                        Case ShowForType.All
                            ' One filter array is built and reused for both queries, so the two
                            ' halves match and the custom date dialog opens only once.
                            Dim aCompanyFilter() As Act.Framework.IFilterCriteria = GetFilter()
                            aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompany(CType(curRecord.ID, Guid), Sort, aCompanyFilter)
                            aList2 = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompanyContacts(curRecord, Sort, aCompanyFilter)
                        Case ShowForType.Record
                            aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompany(CType(curRecord.ID, Guid), Sort, GetFilter())
                        Case ShowForType.RecordContacts
                            aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompanyContacts(curRecord, Sort, GetFilter())

                    End Select
                Case ACTFunctions.TableType.Group
                    Select Case cboShowFor.SelectedIndex
                        Case ShowForType.All
                            Dim aGroupFilter() As Act.Framework.IFilterCriteria = GetFilter()
                            aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroup(CType(curRecord.ID, Guid), Sort, aGroupFilter)
                            aList2 = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroupContacts(curRecord, Sort, aGroupFilter)
                        Case ShowForType.Record
                            aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroup(CType(curRecord.ID, Guid), Sort, GetFilter())
                        Case ShowForType.RecordContacts
                            aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroupContacts(curRecord, Sort, GetFilter())
                    End Select
            End Select
            ' The company's or group's own opportunities and its contacts' opportunities are shown
            ' together by collecting the IDs of both lists and fetching them again as one list. That
            ' combined fetch has no sort criteria. When the contacts list is empty, aList keeps only
            ' the record's own opportunities.
            If Not aList2 Is Nothing Then
                If aList2.Count > 0 Then
                    Dim GUIDs() As Guid
                    For i As Integer = 0 To aList2.Count - 1
                        If GUIDs Is Nothing Then
                            ReDim GUIDs(0)
                            GUIDs(0) = aList2.Item(i).ID
                        Else
                            ReDim Preserve GUIDs(GUIDs.GetUpperBound(0) + 1)
                            GUIDs(GUIDs.GetUpperBound(0)) = aList2.Item(i).ID
                        End If
                    Next

                    For i As Integer = 0 To aList.Count - 1
                        ReDim Preserve GUIDs(GUIDs.GetUpperBound(0) + 1)
                        GUIDs(GUIDs.GetUpperBound(0)) = aList.Item(i).ID
                    Next

                    aList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, GUIDs)
                End If
            End If

            ' An empty result clears the rows instead of sizing iOrder to minus one elements.
            If aList.Count > 0 Then
                ReDim iOrder(aList.Count - 1)
                For i As Integer = 0 To iOrder.GetUpperBound(0)
                    iOrder(i) = i
                Next
                PopulateList(iOrder, 0, True)
            Else
                lvwSales.Items.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears and rebuilds all rows from iOrder and aList. Each row's text is the aList index,
    ''' which btnOK_Click and MoveUp/MoveDown read back. With Sort True a ListViewItemComparer on
    ''' column 1 is installed; with False the sorter is removed so rows stay in iOrder order.
    ''' SelectedIndex is the row selected and scrolled into view afterwards.
    ''' </summary>
    Private Sub PopulateList(ByVal Order() As Integer, ByVal SelectedIndex As Integer, ByVal Sort As Boolean)
        lvwSales.Items.Clear()
        If Sort Then
            lvwSales.ListViewItemSorter = New ListViewItemComparer(1)
            lvwSales.Sort()
        Else
            lvwSales.ListViewItemSorter = Nothing
        End If
        For i As Integer = 0 To iOrder.GetUpperBound(0)
            Dim lvi As ListViewItem
            lvi = New ListViewItem(iOrder(i))
            lvi.SubItems.Add(aList.Item(iOrder(i)).Name)
            lvi.SubItems.Add(aList.Item(iOrder(i)).Status.ToString())
            lvi.SubItems.Add(aList.Item(iOrder(i)).Stage.ToString())
            ' Columns after the index: name, status, stage, probability and product total
            ' formatted with the "N" number format.
            lvi.SubItems.Add(aList.Item(iOrder(i)).Probability)
            lvi.SubItems.Add(aList.Item(iOrder(i)).ProductTotal.ToString("N"))
            lvwSales.Items.Add(lvi)
        Next
        lvwSales.Focus()
        ' Selecting is guarded because an empty aList leaves no row to select.
        If lvwSales.Items.Count > 0 Then
            lvwSales.Items(SelectedIndex).Selected = True
            lvwSales.Items(SelectedIndex).EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' Collects the opportunities behind the selected rows, using each row's text as an index into
    ''' aList, and writes them in selection order. The Finally block saves the filter settings on
    ''' every path, including the early exit when nothing is selected.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Try
                Select Case lvwSales.SelectedItems.Count
                    Case 0
                        MessageBox.Show("Please select an opportunity in the list!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    Case Else
                        Dim opps As New List(Of Opportunity)
                        For i As Integer = 0 To lvwSales.SelectedItems.Count - 1
                            opps.Add(aList.Item(CInt(lvwSales.SelectedItems.Item(i).Text)))
                        Next

                        WriteData(opps)
                    End Select
            Catch ex As Exception
                ' Any failure while collecting or writing is shown to the user instead of leaving
                ' the handler.
                MsgBox(ex.Message)
            End Try
        Finally
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_DATES, cboDates.SelectedIndex, ACTExpo.ApplicationSettings.Location.UserAndServer)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_OPEN, chkOpen.Checked, ACTExpo.ApplicationSettings.Location.UserAndServer)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_WON, chkWon.Checked, ACTExpo.ApplicationSettings.Location.UserAndServer)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_LOST, chkLost.Checked, ACTExpo.ApplicationSettings.Location.UserAndServer)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_INACTIVE, chkInactive.Checked, ACTExpo.ApplicationSettings.Location.UserAndServer)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_USERS, sUsersList, ACTExpo.ApplicationSettings.Location.UserAndServer)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one section per product to the data file in the temp folder, using the system
    ''' default encoding. Opportunities with several products ask whether to pick products
    ''' individually; Cancel closes the file and stops, keeping the sections already written. Each
    ''' completed branch sets DialogResult to OK, which closes the form after the handler.
    ''' </summary>
    Private Sub WriteData(ByVal lst As List(Of Opportunity))
        sWriter = New IO.StreamWriter(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION) & DATA_TEMP_FILENAME, True, System.Text.Encoding.Default)

        If lst.Count > 0 Then
            ' The first opportunity in the list is kept in OppToBeUsedForNamingConvention.
            OppToBeUsedForNamingConvention = lst.Item(0)
        End If

        For Each o As Opportunity In lst
            Dim plist As Object
            ' Products are sorted by their create date when that field descriptor exists; if the
            ' lookup or the sorted fetch throws, the unsorted products go through
            ' GetSortedListOfOppProducts instead.
            Try
                Dim FieldDescProductCreateDate As DBFieldDescriptor = ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor("TBL_PRODUCTSERVICE.CREATEDATE")
                If Not FieldDescProductCreateDate Is Nothing Then
                    Dim Sort(0) As Act.Shared.Collections.SortCriteria
                    Sort(0) = New Act.Shared.Collections.SortCriteria(FieldDescProductCreateDate)

                    plist = o.GetProducts(Sort)
                Else
                    plist = o.GetProducts()
                End If
            Catch ex As Exception
                plist = GetSortedListOfOppProducts(o.GetProducts)
            End Try

            If Not plist Is Nothing Then
                If plist.Count > 1 Then
                    Select Case MessageBox.Show("The opportunity named '" & o.Name & "' has more than 1 product." & vbCr & _
                                   "Do you want to select individual products?", ThisAddon.Name, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                        Case System.Windows.Forms.DialogResult.Yes
                            ' frmProducts gets the open writer, so it writes the chosen products
                            ' into the same file; cancelling it closes the writer and ends
                            ' writing.
                            Dim frm As New frmProducts(o, sWriter)
                            If frm.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
                                sWriter.Close()
                                Exit Sub
                            End If
                            DialogResult = System.Windows.Forms.DialogResult.OK
                        Case System.Windows.Forms.DialogResult.No
                            'Insert a new level data representing all products of the current opportunity
                            For j As Integer = 0 To plist.Count - 1
                                WriteProductData(sWriter, o, plist(j))
                            Next
                            DialogResult = System.Windows.Forms.DialogResult.OK
                        Case System.Windows.Forms.DialogResult.Cancel
                            sWriter.Close()
                            Exit Sub
                    End Select
                Else
                    If plist.Count = 1 Then
                        WriteProductData(sWriter, o, plist(0))
                        DialogResult = System.Windows.Forms.DialogResult.OK
                    Else
                        ' With no products, a section is still written with Nothing as the
                        ' product, so the opportunity's fields still reach the file.
                        WriteProductData(sWriter, o, Nothing)
                        DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        Next

        ' Flush and close failures are ignored, and the same applies when a branch above has
        ' already closed the writer.
        If Not sWriter Is Nothing Then
            Try
                sWriter.Flush()
                sWriter.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Size and column widths are saved only in normal window state, so a maximized or minimized
    ''' size never becomes the saved default.
    ''' </summary>
    Private Sub frmSales_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Me.WindowState = FormWindowState.Normal Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_WINDOW_WITH, Me.Width, ACTExpo.ApplicationSettings.Location.UserAndServer)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_WINDOW_HEIGHT, Me.Height, ACTExpo.ApplicationSettings.Location.UserAndServer)
            For i As Integer = 0 To lvwSales.Columns.Count - 1
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_COLUMN(i), lvwSales.Columns.Item(i).Width, ACTExpo.ApplicationSettings.Location.UserAndServer)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes one [ProductN] header, then one key=value line for each non-empty name in
    ''' modExcel.sProductFields. Names that start with "TBL_PRODUCT" are read from the product p;
    ''' all others are opportunity fields written by modExcel for Opp. Each field sits in its own
    ''' Try, so one failing field does not stop the rest of the section.
    ''' </summary>
    Public Shared Sub WriteProductData(ByVal sWriter As IO.StreamWriter, ByVal Opp As Opportunity, ByVal p As OpportunityProduct)
        iProductCount = iProductCount + 1
        ' The header is flushed at once so it is in the file before any field lines and before
        ' other writers using the same stream.
        sWriter.WriteLine("[Product" & iProductCount & "]")
        sWriter.Flush()

        For i As Integer = 0 To modExcel.sProductFields.GetUpperBound(0)
            Try
                If modExcel.sProductFields(i) <> String.Empty Then
                    If modExcel.sProductFields(i).IndexOf("TBL_PRODUCT") = 0 Then
                        Dim descProductsCustom As CustomEntityFieldDescriptor = Nothing
                        Try
                            ' A failed descriptor lookup leaves it Nothing, so the field is
                            ' skipped and nothing is written for it.
                            descProductsCustom = ACTAPPL.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptor(modExcel.sProductFields(i), True)
                        Catch ex As Exception

                        End Try
                        If Not descProductsCustom Is Nothing Then
                            Dim o As Object = descProductsCustom.GetValue(CType(p, MutableEntity))
                            If Not o Is Nothing Then
                                Dim sFieldType As String = o.GetType.ToString
                                If sFieldType = "System.Byte[]" Then
                                    Dim ms As New IO.MemoryStream(CType(o, Byte()), False)
                                    Dim image As System.Drawing.Bitmap = System.Drawing.Image.FromStream(ms)
                                    Dim picturefile As String = IO.Path.GetTempFileName
                                    image.Save(picturefile)
                                    image.Dispose()
                                    ms.Dispose()
                                    sWriter.WriteLine(modExcel.sProductFields(i) & "=file://" & picturefile)
                                Else
                                    ' Keys always begin with "Product": a display name such as
                                    ' "Quantity" becomes "Product Quantity=", while one that
                                    ' already starts with "Product" is kept. Line breaks in the
                                    ' value become spaces so each value stays on one line.
                                    If descProductsCustom.DisplayName.StartsWith("Product") Then
                                        sWriter.WriteLine(descProductsCustom.DisplayName & "=" & FormatForExport(o).ToString.Replace(vbCrLf, " "))
                                    Else
                                        sWriter.WriteLine("Product " & descProductsCustom.DisplayName & "=" & FormatForExport(o).ToString.Replace(vbCrLf, " "))
                                    End If
                                End If
                            End If
                        End If
                    Else
                        Dim descProducts As DBFieldDescriptor = ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor(modExcel.sProductFields(i))
                        Dim sKey As String
                        ' Same rule with the "Opportunity " prefix: a display name such as "Stage"
                        ' becomes the key "Opportunity Stage".
                        If Not descProducts.DisplayName.IndexOf("Opportunity") = 0 Then
                            sKey = ("Opportunity " & descProducts.DisplayName)
                        Else
                            sKey = descProducts.DisplayName
                        End If

                        modExcel.WriteFieldValueStringToDataFile(descProducts, sKey, Opp, sWriter)
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the modal form without writing anything or saving the filter
    ''' settings.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The order of these items is the index that GetDates switches on and that is stored in the
    ''' SALES_DATES setting, so any new entry must keep the two in step.
    ''' </summary>
    Private Sub Populate_cboDates(ByVal index As Integer)
        cboDates.Items.Add("All Dates")
        cboDates.Items.Add("Today")
        cboDates.Items.Add("Past")
        cboDates.Items.Add("Future")
        cboDates.Items.Add("Today and Future")
        cboDates.Items.Add("Tomorrow")
        cboDates.Items.Add("Last Week")
        cboDates.Items.Add("Last Month")
        cboDates.Items.Add("Last Quarter")
        cboDates.Items.Add("Current Week")
        cboDates.Items.Add("Current Month")
        cboDates.Items.Add("Current Quarter")
        cboDates.Items.Add("Next Week")
        cboDates.Items.Add("Next Month")
        cboDates.Items.Add("Next Quarter")
        cboDates.Items.Add("Custom...")
        cboDates.SelectedIndex = index
    End Sub

    ''' <summary>
    ''' Builds the filters for every opportunity query: an estimated close date range unless "All
    ''' Dates" is chosen, an In filter on status from the ticked checkboxes, and an In filter on
    ''' manager user name unless all users are chosen. Each new criterion reuses slot 0 when it is
    ''' still empty and otherwise grows the array by one.
    ''' </summary>
    Function GetFilter() As Act.Framework.IFilterCriteria()
        Dim fDate As DBFieldDescriptor = ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor("TBL_OPPORTUNITY.ESTIMATEDCLOSEDATE")
        Dim fManager As DBFieldDescriptor = ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor("TBL_OPPORTUNITY.MANAGERUSERNAME")
        Dim iFilter(0) As Act.Framework.IFilterCriteria
        If cboDates.SelectedIndex <> 0 Then
            Dim dates() As Date
            dates = GetDates()
            iFilter(0) = New Act.Framework.DateFilterCriteria(fDate, dates(0), dates(1))
        End If

        ' Each ticked checkbox writes its Tag into the last slot and then adds a spare one; the
        ' trailing spare is trimmed after the loop. For example two ticked boxes grow i to three
        ' slots, and the trim leaves two.
        Dim i() As Integer
        ReDim i(0)
        For Each c As Control In gbStatus.Controls
            If TypeOf c Is CheckBox Then
                Dim chk As CheckBox = CType(c, CheckBox)
                If chk.Checked Then
                    i(i.GetUpperBound(0)) = CInt(c.Tag)
                    ReDim Preserve i(i.GetUpperBound(0) + 1)
                End If
            End If
        Next
        ReDim Preserve i(i.GetUpperBound(0) - 1)

        ' If creating the status criterion throws, the filter is returned without it.
        Try
            If iFilter(iFilter.GetUpperBound(0)) Is Nothing Then
                iFilter(iFilter.GetUpperBound(0)) = New Act.Framework.InFilterCriteria(fStatus, i)
            Else
                ReDim Preserve iFilter(iFilter.GetUpperBound(0) + 1)
                iFilter(iFilter.GetUpperBound(0)) = New Act.Framework.InFilterCriteria(fStatus, i)
            End If
        Catch ex As Exception

        End Try

        If sUsersList <> ALL_USERS Then
            Dim sU() As String
            ' Splitting "a,b" gives {"a", "b"}, so managers must be stored without spaces around
            ' the commas to match.
            sU = Split(sUsersList, ",")
            If iFilter(iFilter.GetUpperBound(0)) Is Nothing Then
                iFilter(iFilter.GetUpperBound(0)) = New Act.Framework.InFilterCriteria(fManager, sU)
            Else
                ReDim Preserve iFilter(iFilter.GetUpperBound(0) + 1)
                iFilter(iFilter.GetUpperBound(0)) = New Act.Framework.InFilterCriteria(fManager, sU)
            End If
        End If

        Return iFilter
    End Function

    ''' <summary>
    ''' Returns {start, end} for the chosen date option, with times at midnight. For each fixed
    ''' option the end is the first day after the range, e.g. Today gives today's midnight to
    ''' tomorrow's midnight. Index 0 leaves both at the default Date, and GetFilter never asks for
    ''' it.
    ''' </summary>
    Function GetDates() As Date()
        Dim Dates(1) As Date

        Select Case cboDates.SelectedIndex
            Case 0 'All dates
            Case 1 'Today
                ' Formatting as "Short Date" and converting back to Date drops the time part of
                ' Now.
                Dates(0) = Format$(Now, "Short Date")
                Dates(1) = Format$(DateAdd(DateInterval.Day, 1, Now), "Short Date")
            Case 2 'Past
                Dates(0) = Date.Parse("01/01/1900 0:00:00")
                Dates(1) = Format$(Now, "Short Date")
            Case 3 'Future
                Dates(0) = Format$(DateAdd(DateInterval.Day, 1, Now), "Short Date")
                Dates(1) = Date.Parse("01/01/3000 0:00:00")
            Case 4 'Today and Future
                Dates(0) = Format$(Now, "Short Date")
                Dates(1) = Date.Parse("01/01/3000 0:00:00")
            Case 5 'Tomorrow
                Dates(0) = Format$(DateAdd(DateInterval.Day, 1, Now), "Short Date")
                Dates(1) = Format$(DateAdd(DateInterval.Day, 2, Now), "Short Date")
            Case 6 'Last Week
                Dim dTmp As DateTime
                ' The week start comes from Weekday with the system first day, which returns 1 for
                ' that day. If weeks start on Sunday and dTmp is a Wednesday, Weekday is 4, so
                ' three days are subtracted to reach Sunday.
                dTmp = DateAdd(DateInterval.Day, -7, CDate(Format(Now, "Short Date")))
                Dates(0) = DateAdd(DateInterval.Day, -(Weekday(dTmp, FirstDayOfWeek.System) - 1), dTmp)
                Dates(1) = DateAdd(DateInterval.Day, 7, Dates(0))
            Case 7 'Last Month
                Dim i As Integer
                ' In January i is 0, so the start rolls back to 1 December of last year, and the
                ' end (i + 1 = 1) is 1 January of this year.
                i = DatePart(DateInterval.Month, Now) - 1
                If i = 0 Then
                    Dates(0) = Date.Parse("12/01/" & DatePart(DateInterval.Year, Now) - 1 & " 0:00:00", System.Globalization.CultureInfo.InvariantCulture)
                Else
                    Dates(0) = Date.Parse(i & "/01/" & DatePart(DateInterval.Year, Now) & " 0:00:00", System.Globalization.CultureInfo.InvariantCulture)
                End If
                Dates(1) = Date.Parse(i + 1 & "/01/" & DatePart(DateInterval.Year, Now) & " 0:00:00", System.Globalization.CultureInfo.InvariantCulture)
            Case 8 'Last Quarter
                Dim iQuarter As Integer
                ' In the first quarter this gives 0, which GetFirstDayOfQuarter maps to 1 October
                ' of the previous year.
                iQuarter = DatePart(DateInterval.Quarter, Now) - 1
                Dates(0) = GetFirstDayOfQuarter(iQuarter)
                Dates(1) = DateAdd(DateInterval.Month, 3, Dates(0))
            Case 9 'Current Week
                Dim dTmp As DateTime
                dTmp = CType(Format$(Now, "Short Date"), DateTime)
                Dates(0) = DateAdd(DateInterval.Day, -(Weekday(dTmp, FirstDayOfWeek.System) - 1), dTmp)
                Dates(1) = DateAdd(DateInterval.Day, 7, Dates(0))
            Case 10 'Current Month
                Dim i As Integer
                i = DatePart(DateInterval.Month, Now)
                Dates(0) = Date.Parse(i & "/01/" & DatePart(DateInterval.Year, Now) & " 0:00:00", System.Globalization.CultureInfo.InvariantCulture)
                Dates(1) = DateAdd(DateInterval.Month, 1, Dates(0))
            Case 11 'Current Quarter
                Dim iQuarter As Integer
                iQuarter = DatePart(DateInterval.Quarter, Now)
                Dates(0) = GetFirstDayOfQuarter(iQuarter)
                Dates(1) = DateAdd(DateInterval.Month, 3, Dates(0))
            Case 12 'Next Week
                Dim dTmp As DateTime
                dTmp = DateAdd(DateInterval.Day, 7, CDate(Format(Now, "Short Date")))
                Dates(0) = DateAdd(DateInterval.Day, -(Weekday(dTmp, FirstDayOfWeek.System) - 1), dTmp)
                Dates(1) = DateAdd(DateInterval.Day, 7, Dates(0))
            Case 13 'Next Month
                Dim i As Integer
                ' In December i becomes 13, so the start moves to 1 January of next year.
                i = DatePart(DateInterval.Month, Now) + 1
                If i <> 13 Then
                    Dates(0) = Date.Parse(i & "/01/" & DatePart(DateInterval.Year, Now) & " 0:00:00", System.Globalization.CultureInfo.InvariantCulture)
                Else
                    Dates(0) = Date.Parse("01/01/" & DatePart(DateInterval.Year, Now) + 1 & " 0:00:00")
                End If
                Dates(1) = DateAdd(DateInterval.Month, 1, Dates(0))
            Case 14 'Next Quarter
                Dim iQuarter As Integer
                iQuarter = DatePart(DateInterval.Quarter, Now)
                ' In the fourth quarter this asks for quarter 5, which maps to 1 January of next
                ' year.
                Dates(0) = GetFirstDayOfQuarter(iQuarter + 1)
                Dates(1) = DateAdd(DateInterval.Month, 3, Dates(0))
            Case 15
                ' The calendar dialog is preloaded with the default dates; if it is not confirmed
                ' with OK, those defaults are returned as the range.
                Dim frm As New frmCalendar
                frm.datFromDate = Dates(0)
                frm.datToDate = Dates(1)
                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dates(0) = frm.datFromDate
                    Dates(1) = frm.datToDate
                End If
        End Select
        Return Dates
    End Function

    ''' <summary>
    ''' Maps a quarter number to its first day in the current year. 0 and 5 step into the previous
    ''' and next year so "Last Quarter" and "Next Quarter" work across year boundaries. Other
    ''' numbers match no case and give the default Date.
    ''' </summary>
    Private Function GetFirstDayOfQuarter(ByVal Quarter As Integer) As Date
        Select Case Quarter
            Case 0
                Return Date.Parse("10/01/" & DatePart(DateInterval.Year, Now) - 1 & " 0:00:00", System.Globalization.CultureInfo.InvariantCulture)
            Case 1
                Return Date.Parse("01/01/" & DatePart(DateInterval.Year, Now) & " 0:00:00")
            Case 2
                Return Date.Parse("04/01/" & DatePart(DateInterval.Year, Now) & " 0:00:00", System.Globalization.CultureInfo.InvariantCulture)
            Case 3
                Return Date.Parse("07/01/" & DatePart(DateInterval.Year, Now) & " 0:00:00", System.Globalization.CultureInfo.InvariantCulture)
            Case 4
                Return Date.Parse("10/01/" & DatePart(DateInterval.Year, Now) & " 0:00:00", System.Globalization.CultureInfo.InvariantCulture)
            Case 5
                Return Date.Parse("01/01/" & DatePart(DateInterval.Year, Now) + 1 & " 0:00:00")
        End Select
    End Function

    ''' <summary>
    ''' The user picker starts from the current list, and the list is refreshed only when the picker
    ''' is confirmed with OK.
    ''' </summary>
    Private Sub btnUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUsers.Click
        Dim frm As New frmUserSelection
        frm.sSelectedNames = sUsersList
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            sUsersList = frm.ReturnedValue
            RefreshList()
        End If
    End Sub

    Private Sub cboDates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDates.SelectedIndexChanged
        If Not bLoading Then RefreshList()
    End Sub

    ''' <summary>
    ''' Each status checkbox refreshes immediately after load; RefreshList clears the rows when all
    ''' four are unticked.
    ''' </summary>
    Private Sub chkWon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWon.CheckedChanged
        If Not bLoading Then RefreshList()
    End Sub

    Private Sub chkLost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLost.CheckedChanged
        If Not bLoading Then RefreshList()
    End Sub

    Private Sub chkInactive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInactive.CheckedChanged
        If Not bLoading Then RefreshList()
    End Sub

    Private Sub chkOpen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOpen.CheckedChanged
        If Not bLoading Then RefreshList()
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        MoveUp()
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        MoveDown()
    End Sub

    ''' <summary>
    ''' Moves the selected row up one place. iOrder is rebuilt from the row texts as displayed, with
    ''' the two rows swapped. E.g. rows showing {2, 0, 1} with row 1 selected give iOrder {0, 2, 1},
    ''' and the moved row stays selected.
    ''' </summary>
    Private Sub MoveUp()
        If lvwSales.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim iSel As Integer
        iSel = lvwSales.SelectedItems(0).Index
        If iSel = 0 Then
            lvwSales.Focus()
            Exit Sub
        End If
        For i As Integer = 0 To iSel - 2
            ' Row texts hold aList indexes, so rebuilding iOrder from them keeps earlier moves and
            ' any sorted order.
            iOrder(i) = lvwSales.Items(i).Text
        Next

        iOrder(iSel - 1) = lvwSales.Items(iSel).Text
        iOrder(iSel) = lvwSales.Items(iSel - 1).Text
        For i As Integer = iSel + 1 To iOrder.GetUpperBound(0)
            iOrder(i) = lvwSales.Items(i).Text
        Next
        lvwSales.BeginUpdate()
        ' The False argument removes the sorter so the swapped order is not sorted again.
        PopulateList(iOrder, iSel - 1, False)
        lvwSales.EndUpdate()
    End Sub

    ''' <summary>
    ''' Moves the selected row down one place the same way: rows {2, 0, 1} with row 1 selected give
    ''' iOrder {2, 1, 0}, and selection follows to row 2.
    ''' </summary>
    Private Sub MoveDown()
        If lvwSales.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim iSel As Integer
        iSel = lvwSales.SelectedItems(0).Index

        ' The last row cannot move down, so only focus is returned to the list.
        If iSel = lvwSales.Items.Count - 1 Then
            lvwSales.Focus()
            Exit Sub
        End If
        For i As Integer = 0 To iSel - 1
            iOrder(i) = lvwSales.Items(i).Text
        Next

        iOrder(iSel) = lvwSales.Items(iSel + 1).Text
        iOrder(iSel + 1) = lvwSales.Items(iSel).Text
        For i As Integer = iSel + 2 To iOrder.GetUpperBound(0)
            iOrder(i) = lvwSales.Items(i).Text
        Next
        lvwSales.BeginUpdate()
        PopulateList(iOrder, iSel + 1, False)
        lvwSales.EndUpdate()
    End Sub


    ''' <summary>
    ''' Up and Down act on the first selected row only, so they are enabled just for a single
    ''' selection.
    ''' </summary>
    Private Sub lvwSales_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSales.Click
        btnUp.Enabled = (lvwSales.SelectedItems.Count = 1)
        btnDown.Enabled = (lvwSales.SelectedItems.Count = 1)
    End Sub
    Private Sub frmSales_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        lvwSales.Focus()

    End Sub

    ''' <summary>
    ''' A double-click acts like OK on the current selection.
    ''' </summary>
    Private Sub lvwSales_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSales.DoubleClick
        btnOK_Click(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Changing between both lists, the record alone or its contacts queries again; during load the
    ''' index set there is ignored.
    ''' </summary>
    Private Sub cboShowFor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboShowFor.SelectedIndexChanged
        If Not bLoading Then RefreshList()
    End Sub

End Class
