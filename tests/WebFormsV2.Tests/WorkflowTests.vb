' 013's two windows behind the pages and the series: a page's conditional branches (the workflow
' window, from the pages-and-sections window) and the relationship of a series' two contacts (from
' the form series window), each saved on the service; then their rules: branches to a page beyond
' the last one dropped, a yes/no field branching on No and Yes, the relationship offered only
' between two contact forms, an edited series keeping its relationship unless it is changed.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' Sharing the WebFormsV2 collection runs these tests on the one host, one after another, since
''' tests in a single collection do not run in parallel.
''' </summary>
<Collection("WebFormsV2")>
Public Class WorkflowTests
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    Private Shared ReadOnly Property Core As String
        Get
            ' This is the database name the add-on uses, and forms and series are listed from the
            ' service under it.
            Return CStr(WebFormsV2Host.Member("Plugin", "CoreDatabaseName"))
        End Get
    End Property

    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        WebFormsV2Host.Find(Of Button)(f, button).PerformClick()
    End Sub

    Private Shared Sub Pick(ByVal f As Form, ByVal combo As String, ByVal name As String)
        Dim c = WebFormsV2Host.Find(Of ComboBox)(f, combo)
        ' Entries are matched on their Name property, read late-bound; string entries are skipped
        ' because they have no such property. First throws when no form has the name.
        c.SelectedItem = c.Items.Cast(Of Object)().First(Function(x) TypeOf x IsNot String AndAlso CStr(CallByName(x, "Name", CallType.Get)) = name)
    End Sub

    ''' <summary>A form of two pages on the service, the first ending at the field given (a drop-down
    ''' by default) and going on as the pairs say.</summary>
    Private Function TwoPages(ByVal user As CustomerUser, ByVal pairs As List(Of FieldValuePageNamePair), Optional ByVal branching As FieldDetailsAndSchema = Nothing) As AutoFormV2
        ' The fields sit at indexes 0 (last name), 1 (the branching field) and 2 (e-mail); by
        ' default the branching field is a drop-down bound to ID/Status.
        Dim form = Host.NewForm(user, "Branching", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name"),
            If(branching, WebFormsV2Host.Field("TBL_CONTACT.ID_STATUS", "ID/Status", TypeOfField.DropdownLimitedToList_Text)), WebFormsV2Host.Field("TBL_CONTACT.EMAIL", "E-mail")})
        ' Because the second page starts at field index 2, the first page holds fields 0 and 1 and
        ' ends at the branching field. Pairs of Nothing means the first page has no branches yet.
        form.Pages = New List(Of AutoFormPage) From {New AutoFormPage With {.Title = "About you", .WorkflowPairs = pairs}, New AutoFormPage With {.Title = "Contact", .FirstFieldIndex = 2}}
        ' NewForm creates the form without pages, so this update is what stores the pages and any
        ' branches on the service.
        Host.Client.UpdateFormV2(form)
        Return form
    End Function

    ''' <summary>Opens the pages-and-sections window of the form from the main window's menu.</summary>
    Private Function Pages(ByVal form As AutoFormV2, ByVal answers As Dictionary(Of String, Func(Of Form, Boolean))) As List(Of String)
        Return Host.Main(Sub(f)
                             WebFormsV2Host.SelectForm(f, form.Name)
                             WebFormsV2Host.Menu(f, "mnuPagesAndGroups")
                         End Sub, answers)
    End Function

    ''' <summary>The first page's next page set to its conditional branches, their window opened, then OK.</summary>
    Private Shared Function Branching(ByVal f As Form) As Boolean
        ' The next page must be set to conditional branches before btnWorkflow0 opens the workflow
        ' window; that window is answered by the caller's frmWorkflow handler, and OK then saves
        ' the pages.
        WebFormsV2Host.Find(Of ComboBox)(f, "cboNextPage0").SelectedItem = "Conditional Branches"
        Click(f, "btnWorkflow0")
        Click(f, "btnOK")
        Return True
    End Function

    ''' <summary>Clicks the "Then Continue To" cell of the row as a user does and picks the entry of its list.</summary>
    Private Shared Sub Branch(ByVal f As Form, ByVal row As Integer, ByVal entry As Integer)
        Dim lvw = WebFormsV2Host.Find(Of ListView)(f, "lvw")
        Dim cell = lvw.Items(row).Bounds
        ' The click goes through Control's protected OnMouseUp, 5 pixels past the first column's
        ' right edge and halfway down the row. For example, with a first column 100 wide and a row
        ' whose Top is 40 and Height 16, it lands at (105, 48), inside the second column.
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lvw,
            {New MouseEventArgs(MouseButtons.Left, 1, lvw.Columns(0).Width + 5, cell.Top + cell.Height \ 2, 0)})
        ' The cell's list is reached by its control name, and the entry is chosen by its index in
        ' that list.
        WebFormsV2Host.Find(Of ComboBox)(f, "cboFloating").SelectedIndex = entry
    End Sub

    Private Shared Function Values(ByVal f As Form) As String()
        ' These are the first-column texts of the rows, which are the values the branching field
        ' can take.
        Return WebFormsV2Host.Find(Of ListView)(f, "lvw").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub APagesConditionalBranchesAreSavedOnTheService()
        Dim user = Host.Account()
        Dim form = TwoPages(user, Nothing)
        Dim offered As String() = Nothing
        Dim opened = Pages(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmPagesAndGroups", AddressOf Branching},
            {"frmWorkflow", Function(f)
                                offered = Values(f)
                                ' Prospects go on to the second page ("Contact").
                                Branch(f, 1, 2)
                                Click(f, "btnOK")
                                Return True
                            End Function}})
        ' Each window answered is named, and a message box is given with its text after a bar.
        Assert.Equal({"frmWorkflow", "MessageBoxForm|Your changes have been successfully saved on the upload-host.example server.", "frmPagesAndGroups", "frmMain"}, opened)
        Assert.Equal({"Customer", "Prospect", "Vendor"}, offered)
        Dim pair = Host.Client.GetV2Forms(user.APIKey, Core).Single().Pages(0).WorkflowPairs.Single()
        ' PageIndex goes through CStr so that both values fit one string array.
        Assert.Equal({"Prospect", "1"}, {pair.FieldValue, CStr(pair.PageIndex)})
    End Sub

    <Fact>
    Public Sub BranchesToAPageBeyondTheLastAreDropped()
        Dim user = Host.Account()
        ' A two-page form has only page indexes 0 and 1, so a branch to index 5 points beyond the
        ' last page.
        Dim form = TwoPages(user, New List(Of FieldValuePageNamePair) From {New FieldValuePageNamePair With {.FieldValue = "Vendor", .PageIndex = 5}})
        Dim opened = Pages(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmPagesAndGroups", Function(f)
                                      ' The window is only confirmed with OK: opening it with the
                                      ' stored branch and saving is enough to drop that branch.
                                      Click(f, "btnOK")
                                      Return True
                                  End Function}})
        Assert.Equal("MessageBoxForm|Your changes have been successfully saved on the upload-host.example server.", opened(0))
        Dim saved = Host.Client.GetV2Forms(user.APIKey, Core).Single().Pages
        Assert.Equal(2, saved.Count)
        ' The branch counts as dropped whether the service returns no list or an empty one.
        Assert.True(saved(0).WorkflowPairs Is Nothing OrElse saved(0).WorkflowPairs.Count = 0)
    End Sub

    <Fact>
    Public Sub AYesNoFieldBranchesOnNoAndYes()
        Dim user = Host.Account()
        ' A checkbox field replaces the default drop-down as the field the first page ends at.
        Dim form = TwoPages(user, Nothing, WebFormsV2Host.Field("TBL_CONTACT.CUSTOMER", "Customer", TypeOfField.Checkbox))
        Dim offered As String() = Nothing
        Pages(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmPagesAndGroups", AddressOf Branching},
            {"frmWorkflow", Function(f)
                                offered = Values(f)
                                ' With "No" and "Yes" offered in that order, row 0 is "No", and
                                ' that is the value the saved pair must carry.
                                Branch(f, 0, 2)
                                Click(f, "btnOK")
                                Return True
                            End Function}})
        Assert.Equal({"No", "Yes"}, offered)
        Assert.Equal("No", Host.Client.GetV2Forms(user.APIKey, Core).Single().Pages(0).WorkflowPairs.Single().FieldValue)
    End Sub

    ''' <summary>Opens the new form series window from the main window's menu, its two forms picked.</summary>
    Private Function NewSeries(ByVal first As String, ByVal second As String, ByVal steps As Func(Of Form, Boolean), Optional ByVal relationship As Func(Of Form, Boolean) = Nothing) As List(Of String)
        ' The series name is typed and Next is clicked before the two forms are picked, and then
        ' the caller's steps run on the same window.
        Dim answers As New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddFormSeries", Function(f)
                                     WebFormsV2Host.Find(Of TextBox)(f, "txtName").Text = "Series V2"
                                     Click(f, "btnNext")
                                     Pick(f, "cboForm1", first)
                                     Pick(f, "cboForm2", second)
                                     Return steps(f)
                                 End Function}}
        ' The relationship window gets a handler only when the caller supplies one.
        If relationship IsNot Nothing Then answers("frmRelationship") = relationship
        Return Host.Main(Sub(f)
                             WebFormsV2Host.Menu(f, "mnuNewFormSeries")
                             WebFormsV2Host.Reloaded(f)
                         End Sub, answers)
    End Function

    <Fact>
    Public Sub TheRelationshipOfASeriesContactsIsSavedOnTheService()
        Dim user = Host.Account()
        Host.NewForm(user, "Employer", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Host.NewForm(user, "Employee", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Dim opened = NewSeries("Employer", "Employee", Function(f)
                                                           ' Clicking this button opens the relationship
                                                           ' window, which the second function answers; the
                                                           ' following Next saves the series.
                                                           Click(f, "btnRelationship1to2")
                                                           Click(f, "btnNext")
                                                           Return True
                                                       End Function,
                               Function(f)
                                   ' The relation is typed, as the window allows (a value the relationship list lacks).
                                   WebFormsV2Host.Find(Of ComboBox)(f, "cboRelationParentToChild").Text = "Manager"
                                   WebFormsV2Host.Find(Of ComboBox)(f, "cboRelationChildToParent").Text = "Reports to"
                                   Click(f, "btnOK")
                                   Return True
                               End Function)
        Assert.Equal({"frmRelationship", "MessageBoxForm|Your new form series has been successfully saved on online-service.example", "frmAddFormSeries", "frmMain"}, opened)
        ' GetFormSeriessV2 returns the account's series under the core database name.
        Dim saved = Host.Client.GetFormSeriessV2(user.APIKey, Core).Single().Settings.Relation1to2
        Assert.Equal({"Manager", "Reports to"}, {saved.ParentChild, saved.ChildParent})
    End Sub

    <Fact>
    Public Sub TheRelationshipIsOfferedOnlyBetweenTwoContactForms()
        Dim user = Host.Account()
        Host.NewForm(user, "People", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Host.NewForm(user, "More people", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        ' Entity type 2 makes this form something other than a contact form; NewForm's default of
        ' 1 gives contact forms.
        Host.NewForm(user, "Firms", {WebFormsV2Host.Field("TBL_COMPANY.NAME", "Company")}, 2)
        Dim shown As New List(Of Boolean)
        ' The button's visibility is read once for People with Firms and again after the second
        ' form is switched to More people.
        NewSeries("People", "Firms", Function(f)
                                         Dim button = WebFormsV2Host.Find(Of Button)(f, "btnRelationship1to2")
                                         shown.Add(button.Visible)
                                         Pick(f, "cboForm2", "More people")
                                         shown.Add(button.Visible)
                                         Return True
                                     End Function)
        Assert.Equal({False, True}, shown)
    End Sub

    <Fact>
    Public Sub AnEditedSeriesKeepsItsRelationshipUnlessItIsChanged()
        Dim user = Host.Account()
        Dim pair = {"Employer", "Employee"}.Select(Function(n) Host.NewForm(user, n, {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})).ToArray()
        ' The series and its relationship are created directly on the service, so the edit window
        ' has to load the relationship from there.
        Host.Client.AddFormSeries(user.CustomerID, user.APIKey, New FormSeries With {.Name = "Series V2", .APIKey = user.APIKey, .DatabaseName = Core, .Form1ID = pair(0).ID, .Form2ID = pair(1).ID,
            .Settings = New FormSeriesSettings With {.Relation1to2 = New ParentChildRelation With {.ParentChild = "Manager", .ChildParent = "Reports to"}}})
        Dim seeded As String() = Nothing
        Dim opened = Host.Main(Sub(f)
                                   WebFormsV2Host.SelectForm(f, "Series V2")
                                   WebFormsV2Host.Menu(f, "mnuEditFormSeries")
                                   WebFormsV2Host.Reloaded(f)
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddFormSeries", Function(f)
                                     ' The first Next passes the name step, the relationship
                                     ' window is opened, and the last Next saves the series.
                                     Click(f, "btnNext")
                                     Click(f, "btnRelationship1to2")
                                     Click(f, "btnNext")
                                     Return True
                                 End Function},
            {"frmRelationship", Function(f)
                                    ' The relationship window's texts are read as it first opens.
                                    ' Cancel then leaves the relationship untouched, so the series
                                    ' saved afterwards must still carry the one it was loaded
                                    ' with.
                                    seeded = {"cboRelationParentToChild", "cboRelationChildToParent"}.Select(Function(c) WebFormsV2Host.Find(Of ComboBox)(f, c).Text).ToArray()
                                    Click(f, "btnCancel")
                                    Return True
                                End Function}})
        Assert.Equal({"frmRelationship", "MessageBoxForm|Changes have been successfully saved on online-service.example", "frmAddFormSeries", "frmMain"}, opened)
        Assert.Equal({"Manager", "Reports to"}, seeded)
        Dim saved = Host.Client.GetFormSeriessV2(user.APIKey, Core).Single().Settings.Relation1to2
        Assert.Equal({"Manager", "Reports to"}, {saved.ParentChild, saved.ChildParent})
    End Sub
End Class
