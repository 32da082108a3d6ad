' Lets the user pick opportunities of the current record, where the table type passed in decides
' whether that record is the contact, company or group. The window size, status filters, chosen
' users and column widths are read from the add-on's application settings on construction and
' load. They are written back to the user location on every close. Load sets the filters with
' bLoading raised, so their CheckedChanged events do not rebuild the list, and then builds it
' once. Filters and the Users button rebuild the list through RefreshList. OK collects the
' selected rows in list order.
Imports Act.Framework.Opportunities
Imports Fenmelix.ACTExpo

''' <summary>
''' Lists the opportunities of the current contact, company or group, filtered by status and by
''' record manager (frmUserSelection), so the ones whose fields or products fill the form are chosen.
''' Yes returns them in list order (ReturnedOppList) with their products (ReturnedProductList).
''' </summary>
Friend Class frmSales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both lists are filled only by btnOK_Click. The products of each opportunity are appended
    ''' after those of the one before, each group passed through GetSortedListOfOppProducts.
    ''' </summary>
    Friend ReturnedOppList As New List(Of Opportunity)
    Friend ReturnedProductList As New List(Of OpportunityProduct)
    Private ReadOnly _t As ACTFunctions.TableType
    Private ReadOnly _merge As Merge
    ''' <summary>
    ''' Comma-separated user names, or Plugin.ALL_USERS, which turns the user filter off.
    ''' </summary>
    Private sUsersList As String
    ''' <summary>
    ''' True while Load sets the check boxes, so Filter_Changed skips rebuilding the list.
    ''' </summary>
    Private bLoading As Boolean

    Friend WithEvents lvwSales As New ListView With {.Name = "lvwSales", .View = View.Details, .FullRowSelect = True, .HideSelection = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Friend WithEvents chkOpen As New CheckBox With {.Name = "chkOpen", .Text = "Open", .AutoSize = True}
    Friend WithEvents chkWon As New CheckBox With {.Name = "chkWon", .Text = "Closed - Won", .AutoSize = True}
    Friend WithEvents chkLost As New CheckBox With {.Name = "chkLost", .Text = "Closed - Lost", .AutoSize = True}
    Friend WithEvents chkInactive As New CheckBox With {.Name = "chkInactive", .Text = "Inactive", .AutoSize = True}
    Friend WithEvents btnUsers As New Button With {.Name = "btnUsers", .Text = "Users..."}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = System.Windows.Forms.DialogResult.Cancel}

    Sub New(ByVal t As ACTFunctions.TableType, ByVal merge As Merge)
        _t = t
        _merge = merge
        Text = "Select the opportunities"
        StartPosition = FormStartPosition.CenterParent
        Dim filters As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 30}
        filters.Controls.AddRange(New Control() {chkOpen, chkWon, chkLost, chkInactive, btnUsers})
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {btnCancel, btnOK})
        lvwSales.Dock = DockStyle.Fill
        ' The column order matches the sub-items RefreshList adds: name, status, the three
        ' opportunity fields, then the record manager.
        For Each title As String In {"Opportunity Name", "Status", "Stage", "Estimated Close Date", "Total", "Record Manager"}
            lvwSales.Columns.Add(title, 110)
        Next
        ' lvwSales is added first so it is docked last and fills the space left by the top and
        ' bottom panels.
        Controls.AddRange(New Control() {lvwSales, filters, buttons})
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' The stored size is text and must convert with CInt.
        Width = CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_WINDOW_WITH))
        Height = CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_WINDOW_HEIGHT))
    End Sub

    Private Sub frmSales_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        bLoading = True
        chkOpen.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_OPEN)
        chkWon.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_WON)
        chkLost.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_LOST)
        chkInactive.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_INACTIVE)
        sUsersList = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_USERS)
        For i As Integer = 0 To lvwSales.Columns.Count - 1
            ' A stored width of zero keeps the default width.
            Dim width As Integer = CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SALES_COLUMN(i)))
            If width <> 0 Then lvwSales.Columns(i).Width = width
        Next
        If RecordOpportunities().Count = 0 Then
            ' The answer closes the window: Yes goes on without opportunities, No stops the merge.
            DialogResult = MessageBox.Show("There are no opportunities associated with the current " & _t.ToString.ToLower & " but the form contains references to opportunity or product fields." & vbCr &
                                           "Do you want to continue anyway?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Return
        End If
        RefreshList()
        bLoading = False
    End Sub

    Private Function RecordOpportunities() As OpportunityList
        ' Any table type other than Company or Group, Contact included, takes the current
        ' contact's opportunities.
        Select Case _t
            Case ACTFunctions.TableType.Company
                Return ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompany(ACTAPPL.ApplicationState.CurrentCompany.ID, Nothing)
            Case ACTFunctions.TableType.Group
                Return ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroup(ACTAPPL.ApplicationState.CurrentGroup.ID, Nothing)
            Case Else
                Return ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByContact(ACTAPPL.ApplicationState.CurrentContact.ID, Nothing)
        End Select
    End Function

    ' The record's opportunities of the checked statuses whose record manager (where the records have one) is one of the chosen users.
    Private Sub RefreshList()
        lvwSales.Items.Clear()
        Dim statuses As New List(Of OpportunityStatus)
        If chkOpen.Checked Then statuses.Add(OpportunityStatus.Open)
        If chkWon.Checked Then statuses.Add(OpportunityStatus.Won)
        If chkLost.Checked Then statuses.Add(OpportunityStatus.Lost)
        If chkInactive.Checked Then statuses.Add(OpportunityStatus.Inactive)
        Dim fields = ACTAPPL.ActFramework.Opportunities
        Dim manager = fields.GetRecordManagerFieldDescriptor()
        For Each opp As Opportunity In RecordOpportunities()
            ' The manager name is read before filtering because both the user test and the last
            ' column need it. A missing field or an empty value gives "".
            Dim managerName As String = If(manager Is Nothing, "", CStr(If(manager.GetValue(opp), "")))
            If Not statuses.Contains(opp.Status) Then Continue For
            ' Wrapping both the list and the name in commas matches whole names only. With list
            ' "Ann,Bob", ",Bo," is not found in ",Ann,Bob," and the row is skipped, while ",Bob,"
            ' is found. Without a record-manager field, no user filter applies.
            If manager IsNot Nothing AndAlso sUsersList <> Plugin.ALL_USERS AndAlso InStr("," & sUsersList & ",", "," & managerName & ",") = 0 Then Continue For
            Dim item As New ListViewItem(opp.Name) With {.Tag = opp}
            item.SubItems.Add(opp.Status.ToString())
            For Each name As String In {"TBL_OPPORTUNITY.STAGE", "TBL_OPPORTUNITY.ESTIMATED_CLOSE_DATE", "TBL_OPPORTUNITY.TOTAL"}
                Dim field = fields.GetFieldDescriptor(name)
                ' A missing field still adds an empty cell, so the cells stay under their columns.
                item.SubItems.Add(If(field Is Nothing, "", CStr(If(field.GetValue(opp), ""))))
            Next
            item.SubItems.Add(managerName)
            lvwSales.Items.Add(item)
        Next
        ' The first row is preselected so OK works without a click.
        If lvwSales.Items.Count > 0 Then lvwSales.Items(0).Selected = True
    End Sub

    Private Sub Filter_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles chkOpen.CheckedChanged, chkWon.CheckedChanged, chkLost.CheckedChanged, chkInactive.CheckedChanged
        ' With every status unchecked, the list is empty.
        If Not bLoading Then RefreshList()
    End Sub

    Private Sub btnUsers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUsers.Click
        Dim frm As New frmUserSelection
        frm.sSelectedNames = sUsersList
        ' The user list changes, and the list is rebuilt, only when the user selection dialog
        ' returns OK.
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            sUsersList = frm.ReturnedValue
            RefreshList()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If lvwSales.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select at least one opportunity!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' Items is walked rather than SelectedItems so the returned lists keep the order shown on
        ' screen.
        For Each item As ListViewItem In lvwSales.Items
            If Not item.Selected Then Continue For
            Dim opp As Opportunity = CType(item.Tag, Opportunity)
            ReturnedOppList.Add(opp)
            ReturnedProductList.AddRange(GetSortedListOfOppProducts(opp.GetProducts(Nothing)))
        Next
        ' The result is Yes, the same result as the Yes answer to Load's question, in which case
        ' both lists stay empty.
        DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    ''' <summary>
    ''' Settings are saved on every close, including Cancel and the early close from Load.
    ''' </summary>
    Private Sub frmSales_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_OPEN, chkOpen.Checked, ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_WON, chkWon.Checked, ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_LOST, chkLost.Checked, ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_INACTIVE, chkInactive.Checked, ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_USERS, sUsersList, ApplicationSettings.Location.User)
        ' The size is stored only in the Normal state, so a maximized or minimized size never
        ' becomes the saved window size.
        If WindowState = FormWindowState.Normal Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_WINDOW_WITH, CStr(Width), ApplicationSettings.Location.User)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_WINDOW_HEIGHT, CStr(Height), ApplicationSettings.Location.User)
        End If
        For i As Integer = 0 To lvwSales.Columns.Count - 1
            ' Widths are stored per column index and read back by index in Load, where a zero
            ' keeps the default.
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.SALES_COLUMN(i), CStr(lvwSales.Columns(i).Width), ApplicationSettings.Location.User)
        Next
    End Sub
End Class
