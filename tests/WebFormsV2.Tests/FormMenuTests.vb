' 013's Forms and Series menus of its main window: a new form through the wizard, a form or a form
' series duplicated, renamed, deleted and its URL copied (from the menu and the status bar's context
' menu); then their rules: a name in use refused, a deletion asked first and cancelled, a form whose
' credentials other forms use kept.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' xUnit never runs test classes of the same named collection in parallel with each other, so these
''' tests, which drive one main window and the shared clipboard, don't overlap with the other
''' classes in "WebFormsV2".
''' </summary>
<Collection("WebFormsV2")>
Public Class FormMenuTests
    ''' <summary>
    ''' The shared host each test uses to make an account and forms, to open the main window and to
    ''' query the service through its client; xUnit passes it to the constructor.
    ''' </summary>
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' Every form, series and listing in these tests goes through this one database name, so what a
    ''' test creates is what FormNames and SeriesNames later read back.
    ''' </summary>
    Private Shared ReadOnly Property Core As String
        Get
            Return CStr(WebFormsV2Host.Member("Plugin", "CoreDatabaseName"))
        End Get
    End Property

    ''' <summary>
    ''' Makes one form per name, in the order given, each with only the last-name field; callers
    ''' rely on that order, since pair(0) is the first name and becomes Form1ID in Series.
    ''' </summary>
    Private Function Forms(ByVal user As CustomerUser, ParamArray names As String()) As AutoFormV2()
        Return names.Select(Function(n) Host.NewForm(user, n, {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})).ToArray()
    End Function

    ''' <summary>
    ''' Only pair(0) and pair(1) are used: a longer array has its extra forms ignored, and a shorter
    ''' one throws IndexOutOfRangeException. The series returned is what the service gave back, so
    ''' its ID is the one later lookups compare against.
    ''' </summary>
    Private Function Series(ByVal user As CustomerUser, ByVal name As String, ByVal pair As AutoFormV2()) As FormSeries
        Return Host.Client.AddFormSeries(user.CustomerID, user.APIKey, New FormSeries With {.Name = name, .APIKey = user.APIKey, .DatabaseName = Core,
            .Form1ID = pair(0).ID, .Form2ID = pair(1).ID, .Settings = New FormSeriesSettings})
    End Function

    ''' <summary>
    ''' Sorts with the default string comparer, which is culture-aware rather than ordinal: "first"
    ''' comes before "Series two" here, whereas an ordinal sort would put the capital S first. The
    ''' asserts depend on this.
    ''' </summary>
    Private Function SeriesNames(ByVal user As CustomerUser) As String()
        Return Host.Client.GetFormSeriessV2(user.APIKey, Core).Select(Function(x) x.Name).OrderBy(Function(x) x).ToArray()
    End Function

    ''' <summary>
    ''' Sorted like SeriesNames, so the asserts don't depend on the order the service lists forms
    ''' in; for example, "Copy" comes before "Original".
    ''' </summary>
    Private Function FormNames(ByVal user As CustomerUser) As String()
        Return Host.Client.GetV2Forms(user.APIKey, Core).Select(Function(x) x.Name).OrderBy(Function(x) x).ToArray()
    End Function

    ''' <summary>Selects the item in the main window, runs the menu item, waits for the reload and
    ''' gives the selected item's name; the new-name window is answered with the name given.</summary>
    Private Function OnMain(ByVal selectName As String, ByVal item As String, ByRef selected As String, Optional ByVal newName As String = Nothing,
                            Optional ByVal answers As Dictionary(Of String, Func(Of Form, Boolean)) = Nothing) As List(Of String)
        ' When the caller passes a dictionary, it is used and changed in place, because the
        ' frmNewName entry below is added to that same object.
        Dim all = If(answers, New Dictionary(Of String, Func(Of Form, Boolean)))
        ' The name window is answered by typing the new name and pressing OK, so every test that
        ' passes newName goes through a single accepted try.
        If newName IsNot Nothing Then all("frmNewName") = Function(f)
                                                              WebFormsV2Host.Find(Of TextBox)(f, "txtName").Text = newName
                                                              WebFormsV2Host.Find(Of Button)(f, "btnOK").PerformClick()
                                                              Return True
                                                          End Function
        ' A ByRef parameter can't be used inside a lambda in Visual Basic, so the name is caught
        ' in this local and copied to selected only after Main has returned.
        Dim shown As String = Nothing
        Dim opened = Host.Main(Sub(f)
                                   If selectName IsNot Nothing Then WebFormsV2Host.SelectForm(f, selectName)
                                   WebFormsV2Host.Menu(f, item)
                                   ' Waits for the list to be refilled after the change; reading
                                   ' the combo box earlier would give the selection from before
                                   ' the menu ran.
                                   WebFormsV2Host.Reloaded(f)
                                   ' The combo box holds both forms and series (the tests select
                                   ' either by name), so the Name property is read late-bound
                                   ' through CallByName.
                                   shown = CStr(CallByName(WebFormsV2Host.Find(Of ComboBox)(f, "cboForms").SelectedItem, "Name", CallType.Get))
                               End Sub, all)
        selected = shown
        ' The list names each window that was shown, with a message box written as
        ' "MessageBoxForm|" followed by its text.
        Return opened
    End Function

    ''' <summary>Answers the message boxes No, noting their texts.</summary>
    Private Shared Function AnswerNo(ByVal said As List(Of String)) As Dictionary(Of String, Func(Of Form, Boolean))
        Return New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"MessageBoxForm", Function(m)
                                   ' The box's text is read from its non-public instance field
                                   ' msgbox_text; if that field isn't there, GetField returns
                                   ' Nothing and this line throws.
                                   said.Add(CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m)))
                                   ' Setting DialogResult on a modal form closes it, and the code
                                   ' that showed the box receives No.
                                   m.DialogResult = DialogResult.No
                                   Return False
                               End Function}}
    End Function

    <Fact>
    Public Sub NewFormIsCreatedThroughTheWizardAndSelected()
        Dim user = Host.Account()
        ' An existing form makes sure the new one is added beside another form rather than into an
        ' empty list; the last assert expects both.
        Forms(user, "Existing")
        Dim said As New List(Of String), selected As String = Nothing
        Dim answers = AnswerNo(said)
        answers("frmAddEditFormBasicDetails") = Function(f)
                                                    WebFormsV2Host.Find(Of TextBox)(f, "txtName").Text = "Menu V2"
                                                    WebFormsV2Host.Find(Of Button)(f, "btnNext").PerformClick()
                                                    Dim source = WebFormsV2Host.Find(Of ListBox)(f, "lstSource")
                                                    ' The source list holds MultiTableField items, and
                                                    ' the one picked is the one whose descriptor is
                                                    ' TBL_CONTACT.EMAIL; First throws if the list has no
                                                    ' such field.
                                                    source.SelectedItem = source.Items.OfType(Of Fenmelix.ACTExpo.MultiTableField)().First(Function(x) CType(x.FieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor).Name = "TBL_CONTACT.EMAIL")
                                                    For Each b In {"btnAdd", "btnNext", "btnNext", "btnSaveClose"}
                                                        WebFormsV2Host.Find(Of Button)(f, b).PerformClick()
                                                    Next
                                                    Return True
                                                End Function
        ' Nothing is selected first; the answers reply No to the question about editing import
        ' settings.
        Dim opened = OnMain(Nothing, "mnuNewForm", selected, answers:=answers)
        ' The question that AnswerNo answered is checked through said rather than here; opened
        ' holds only the wizard and the main window.
        Assert.Equal({"frmAddEditFormBasicDetails", "frmMain"}, opened)
        Assert.Equal({"The form has been created. Do you want to edit its import settings now?"}, said)
        Assert.Equal("Menu V2", selected)
        Assert.Equal({"Existing", "Menu V2"}, FormNames(user))
    End Sub

    <Fact>
    Public Sub DuplicateFormCopiesItUnderTheNewName()
        Dim user = Host.Account()
        ' Two fields, so the copy can be checked for keeping both fields and their order.
        Dim original = Host.NewForm(user, "Original", {WebFormsV2Host.Field("TBL_CONTACT.FIRSTNAME", "First Name"), WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Dim selected As String = Nothing
        Dim opened = OnMain("Original", "mnuDuplicateForm", selected, "Copy")
        Assert.Equal({"frmNewName", "MessageBoxForm|The form has been successfully duplicated.", "frmMain"}, opened)
        Assert.Equal("Copy", selected)
        Dim copy = Host.Client.GetV2Forms(user.APIKey, Core).Single(Function(x) x.Name = "Copy")
        ' The copy is a separate form on the service, not the same record under a second name.
        Assert.NotEqual(original.ID, copy.ID)
        Assert.Equal({"TBL_CONTACT.FIRSTNAME", "TBL_CONTACT.LASTNAME"}, copy.FieldDetailsAndSchemas.Select(Function(x) x.RealName))
        Assert.Equal({"Copy", "Original"}, FormNames(user))
    End Sub

    <Fact>
    Public Sub RenameFormRenamesItOnTheService()
        Dim user = Host.Account()
        Dim form = Forms(user, "Before").Single()
        Dim selected As String = Nothing
        Dim opened = OnMain("Before", "mnuRenameForm", selected, "After")
        Assert.Equal({"frmNewName", "MessageBoxForm|The form has been successfully renamed.", "frmMain"}, opened)
        Assert.Equal("After", selected)
        ' The form is looked up by its old ID, which proves that the same form was renamed rather
        ' than a renamed copy being added.
        Assert.Equal("After", Host.Client.GetV2Forms(user.APIKey, Core).Single(Function(x) x.ID = form.ID).Name)
    End Sub

    <Fact>
    Public Sub DeleteFormAsksAndDeletesItOnTheService()
        Dim user = Host.Account()
        Forms(user, "Kept", "Doomed")
        Dim selected As String = Nothing
        Dim opened = OnMain("Doomed", "mnuDeleteForm", selected)
        Assert.Equal({"MessageBoxForm|Are you sure you want to delete the form called 'Doomed'?", "MessageBoxForm|The form has been successfully deleted.", "frmMain"}, opened)
        Assert.Equal({"Kept"}, FormNames(user))
        ' Once the selected form is deleted, the remaining form becomes the selected one.
        Assert.Equal("Kept", selected)
    End Sub

    ''' <summary>Runs the menu item, then the status bar's context menu, on the item; gives the clipboard's text after each.</summary>
    Private Function Urls(ByVal name As String, ByVal item As String) As String()
        Dim copied As New List(Of String)
        Host.Main(Sub(f)
                      WebFormsV2Host.SelectForm(f, name)
                      ' The clipboard is reset before each action, so a click that copies nothing
                      ' leaves "none" instead of the previous URL.
                      Clipboard.SetText("none")
                      WebFormsV2Host.Menu(f, item)
                      copied.Add(Clipboard.GetText())
                      Clipboard.SetText("none")
                      ' A click on the context menu's item is a click on the menu, the event it raises.
                      Dim strip = CType(WebFormsV2Host.Field(f, "ContextMenu1"), ContextMenuStrip)
                      GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(strip, {EventArgs.Empty})
                      copied.Add(Clipboard.GetText())
                  End Sub)
        ' Two entries: the first from the menu item, the second from the status bar's context
        ' menu.
        Return copied.ToArray()
    End Function

    <Fact>
    Public Sub CopyFormUrlPutsTheFormsPageOnTheClipboard()
        Dim user = Host.Account()
        Dim form = Forms(user, "Linked").Single()
        ' The expected URL is the server's address plus the form page, with the form's ID as the
        ' query value.
        Dim url = WebFormsV2Host.Server.Url & "/formv2.aspx?ID=" & form.ID
        Assert.Equal({url, url}, Urls("Linked", "mnuCopyFormURL"))
    End Sub

    <Fact>
    Public Sub DuplicateFormSeriesCopiesItUnderTheNewName()
        Dim user = Host.Account()
        Dim pair = Forms(user, "First", "Second")
        Series(user, "Series V2", pair)
        Dim selected As String = Nothing
        Dim opened = OnMain("Series V2", "mnuDuplicateFormSeries", selected, "Series copy")
        Assert.Equal({"frmNewName", "MessageBoxForm|The form series has been successfully duplicated.", "frmMain"}, opened)
        Assert.Equal("Series copy", selected)
        Dim copy = Host.Client.GetFormSeriessV2(user.APIKey, Core).Single(Function(x) x.Name = "Series copy")
        ' The copy points at the same two forms, not at copies of them.
        Assert.Equal({pair(0).ID, pair(1).ID}, {copy.Form1ID, copy.Form2ID})
        Assert.Equal({"Series copy", "Series V2"}, SeriesNames(user))
    End Sub

    <Fact>
    Public Sub RenameFormSeriesRenamesItOnTheService()
        Dim user = Host.Account()
        Dim series = Me.Series(user, "Old series", Forms(user, "First", "Second"))
        Dim selected As String = Nothing
        Dim opened = OnMain("Old series", "mnuRenameFormSeries", selected, "New series")
        Assert.Equal({"frmNewName", "MessageBoxForm|The form series has been successfully renamed.", "frmMain"}, opened)
        Assert.Equal("New series", selected)
        Assert.Equal("New series", Host.Client.GetFormSeriessV2(user.APIKey, Core).Single(Function(x) x.ID = series.ID).Name)
    End Sub

    <Fact>
    Public Sub DeleteFormSeriesAsksAndDeletesItOnTheService()
        Dim user = Host.Account()
        Series(user, "Doomed series", Forms(user, "First", "Second"))
        Dim selected As String = Nothing
        Dim opened = OnMain("Doomed series", "mnuDeleteFormSeries", selected)
        Assert.Equal({"MessageBoxForm|Are you sure you want to delete the series called ""Doomed series""?", "MessageBoxForm|The form series has been successfully deleted.", "frmMain"}, opened)
        Assert.Empty(SeriesNames(user))
        ' Deleting a series leaves both of its forms in place.
        Assert.Equal({"First", "Second"}, FormNames(user))
    End Sub

    <Fact>
    Public Sub CopyFormSeriesUrlPutsTheSeriesPageOnTheClipboard()
        Dim user = Host.Account()
        Dim series = Me.Series(user, "Linked series", Forms(user, "First", "Second"))
        ' The series page differs from the form page in the case of "formV2.aspx" and in using
        ' SID; the comparison is exact, so case matters.
        Dim url = WebFormsV2Host.Server.Url & "/formV2.aspx?SID=" & series.ID
        Assert.Equal({url, url}, Urls("Linked series", "mnuCopyFormSeriesURL"))
    End Sub

    <Fact>
    Public Sub ANameInUseOrNoNameIsRefused()
        Dim user = Host.Account()
        Dim pair = Forms(user, "First", "Second")
        Series(user, "Series one", pair)
        ' Both series use the same pair of forms, so one series can be renamed with the other's
        ' name.
        Series(user, "Series two", pair)
        ' Each time the name window opens, it takes the next list of names. The first time (the
        ' form) it tries "second", then an empty name; the second time (the series) it tries
        ' "series two", then "first". "second" and "series two" are refused although they differ
        ' in case from "Second" and "Series two", so names in use are matched without regard to
        ' case.
        Dim tries As New Queue(Of String())({New String() {"second", ""}, New String() {"series two", "first"}})
        Dim named = Function(f As Form)
                        For Each name In tries.Dequeue()
                            WebFormsV2Host.Find(Of TextBox)(f, "txtName").Text = name
                            WebFormsV2Host.Find(Of Button)(f, "btnOK").PerformClick()
                        Next
                        Return True
                    End Function
        ' The form is renamed as another form, then with no name, both refused; the series is
        ' renamed as another series (refused), then as a form (accepted: forms and series have names of their own).
        Dim opened = Host.Main(Sub(f)
                                   WebFormsV2Host.SelectForm(f, "First")
                                   WebFormsV2Host.Menu(f, "mnuRenameForm")
                                   WebFormsV2Host.SelectForm(f, "Series one")
                                   WebFormsV2Host.Menu(f, "mnuRenameFormSeries")
                                   ' The only wait is after the series rename, because that is the
                                   ' one rename that succeeds and reloads the list.
                                   WebFormsV2Host.Reloaded(f)
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmNewName", named}})
        ' The form's name window records two refusals and then closes with no success box. The
        ' series' window records one refusal, then the accepted name, then the success box.
        Assert.Equal({"MessageBoxForm|A form with this name already exists. Please choose another name.", "MessageBoxForm|You need to give the form a name!", "frmNewName",
                      "MessageBoxForm|A series with this name already exists. Please choose another name.", "frmNewName", "MessageBoxForm|The form series has been successfully renamed.", "frmMain"}, opened)
        Assert.Equal({"First", "Second"}, FormNames(user))
        ' "first" is now a series name while "First" stays a form name; the culture-aware sort
        ' puts it before "Series two".
        Assert.Equal({"first", "Series two"}, SeriesNames(user))
    End Sub

    <Fact>
    Public Sub DeleteAnsweredNoKeepsTheFormAndTheSeries()
        Dim user = Host.Account()
        Series(user, "Kept series", Forms(user, "First", "Second"))
        Dim said As New List(Of String)
        Host.Main(Sub(f)
                      WebFormsV2Host.SelectForm(f, "First")
                      WebFormsV2Host.Menu(f, "mnuDeleteForm")
                      WebFormsV2Host.SelectForm(f, "Kept series")
                      WebFormsV2Host.Menu(f, "mnuDeleteFormSeries")
                  End Sub, AnswerNo(said))
        ' The texts are trimmed at the end before comparing, so any trailing whitespace in the
        ' stored box text doesn't matter.
        Assert.Equal({"Are you sure you want to delete the form called 'First'?", "Are you sure you want to delete the series called ""Kept series""?"}, said.Select(Function(x) x.TrimEnd()))
        Assert.Equal({"First", "Second"}, FormNames(user))
        ' Answering No leaves both the form and the series on the service, which is why no reload
        ' wait is needed.
        Assert.Equal({"Kept series"}, SeriesNames(user))
    End Sub

    <Fact>
    Public Sub AFormWhoseCredentialsOtherFormsUseIsNotDeleted()
        Dim user = Host.Account()
        Dim pair = Forms(user, "Owner", "Borrower")
        ' Both forms are made private, Borrower is set to use Owner's credentials, and both
        ' changes are saved on the service before the window opens.
        pair(0).isPrivateAccess = True
        pair(1).isPrivateAccess = True
        pair(1).UseCredentialFrom = pair(0).ID
        Host.Client.UpdateFormV2(pair(0))
        Host.Client.UpdateFormV2(pair(1))
        Dim selected As String = Nothing
        Dim opened = OnMain("Owner", "mnuDeleteForm", selected)
        ' The refusal comes straight away, with no confirmation question first, and nothing is
        ' deleted.
        Assert.Equal({"MessageBoxForm|The credentials of this form are used by other forms so it can't be deleted.", "frmMain"}, opened)
        Assert.Equal({"Borrower", "Owner"}, FormNames(user))
    End Sub
End Class
