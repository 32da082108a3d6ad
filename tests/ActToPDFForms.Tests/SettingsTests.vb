' 061 Act! to PDF Forms, its main window's Settings, Options and Help menus (behind the add-on's
' version check): the field map and a field's mapping, the naming convention and its editor, the
' attachment settings, the default AutoNumber, the AutoNumbers window (its editor checks the file's
' access rules, which Mono does not support: it is not opened here), the preferences, the user
' selection, and the integrate, about and update windows.
Imports Fenmelix.ActToPDFForms

<Collection("PDF")>
Public Class SettingsTests
    ''' <summary>
    ''' The launcher shared through the PDF collection; the tests reach the running application and
    ''' its current contact through it.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test: it shows the
    ''' Contact view and empties Autonumbers.ini, so schemes written by one test never carry into
    ''' the next.
    ''' </summary>
    Public Sub New(ByVal launched As PdfHost)
        Fixture = launched.Host
        ActToPDFFormsTests.Show(Fixture.App, "Contact")
        PdfHost.Autonumbers("")
    End Sub

    ''' <summary>The main window on a form (from the frequent documents), a menu item of it clicked; the
    ''' windows it opened, answered, and the window after.</summary>
    Private Shared Function Menu(ByVal template As String, ByVal item As String, ByVal answers As Dictionary(Of String, Action(Of Form)), Optional ByVal after As Action(Of frmMain) = Nothing) As List(Of String)
        ' The template becomes the only frequent document, written before frmMain is created so
        ' that its combo can hold it; if the combo lacked it, IndexOf would give -1 and the
        ' selection would be cleared instead.
        PdfHost.Setting("FREQUENT_DOCUMENTS", template)
        Using f As New frmMain()
            f.Show()
            Dim combo = Find(Of ComboBox)(f, "cboTemplate")
            combo.SelectedIndex = combo.Items.IndexOf(template)
            ' Only items one level down (the drop-downs of each top-level menu) are searched;
            ' Single throws if no item has that name or two do.
            Dim menuItem = CType(f.Controls.OfType(Of MenuStrip)().Single().Items.Cast(Of ToolStripMenuItem)().SelectMany(Function(m) m.DropDownItems.OfType(Of ToolStripMenuItem)()).Single(Function(m) m.Name = item), ToolStripMenuItem)
            Dim opened = ActToPDFFormsTests.Windows(Sub() menuItem.PerformClick(), answers)
            ' Runs before the Using block disposes frmMain, so it can read controls the dialog has
            ' just updated.
            after?.Invoke(f)
            Return opened
        End Using
    End Function

    ''' <summary>
    ''' Wraps a test's setup of a dialog so that btnOK is clicked right after; Find throws if the
    ''' dialog has no btnOK.
    ''' </summary>
    Private Shared Function Ok(ByVal setUp As Action(Of Form)) As Action(Of Form)
        Return Sub(f)
                   setUp(f)
                   Find(Of Button)(f, "btnOK").PerformClick()
               End Sub
    End Function

    ''' <summary>A window of the part that is no public class, as its callers create it.</summary>
    Private Shared Function Window(ByVal name As String) As Form
        ' Passing True lets CreateInstance use a non-public parameterless constructor. A wrong
        ' name makes GetType return Nothing, and CreateInstance then fails.
        Return CType(Activator.CreateInstance(GetType(frmMain).Assembly.GetType("Fenmelix.ActToPDFForms." & name), True), Form)
    End Function

    <Fact>
    Public Sub TheFieldMapMapsAFieldThroughItsSettingsWindowAndSavesTheMapWithTheForm()
        ' Six fields: three text boxes, a check box, a combo box and a multi-select list.
        Dim template = PdfHost.Form("Mapped")
        Using map As New frmFieldMap(New ExpoPDF(template))
            map.Show()
            Dim list = Find(Of ListView)(map, "ListView1")
            ' The expected rows are in alphabetical order, unlike the order PdfHost.Form adds the
            ' fields. The /Btn field shows as Checkbox, the combo-flagged /Ch field as Dropdown,
            ' and the multi-select /Ch field as List.
            Assert.Equal({"Company|TextBox", "Country|Dropdown", "Member|Checkbox", "Name|TextBox", "Number|TextBox", "Title|List"}, list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
            list.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Name").Selected = True
            ' The private click handler is called directly. The Name row must already be selected,
            ' since the handler edits the selected field. Field type index 0 is the contact type,
            ' as the "Contact | Last Name" text checked below shows.
            Assert.Equal({"frmEditFieldSettings"}, Answering(Sub() Invoke(map, "mnuEditFieldSetting_Click"), New Dictionary(Of String, Action(Of Form)) From {{"frmEditFieldSettings", Ok(Sub(f)
                                                                                                                                                                                    Find(Of ComboBox)(f, "cboActFieldType").SelectedIndex = 0
                                                                                                                                                                                    Dim fields = Find(Of ComboBox)(f, "CboACTFields1")
                                                                                                                                                                                    ' DisplayName is late-bound on Object, so a list
                                                                                                                                                                                    ' item without that member fails only at run time.
                                                                                                                                                                                    fields.SelectedItem = fields.Items.Cast(Of Object)().Single(Function(o) CObj(o).DisplayName = "Last Name")
                                                                                                                                                                                End Sub)}}))
            ' The third column shows the mapping as "type | display name".
            Assert.Equal("Contact | Last Name", list.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Name").SubItems(2).Text)
            Find(Of Button)(map, "btnOK").PerformClick()
        End Using
        ' A new ExpoPDF reads the settings file again, so this checks what OK saved, not what the
        ' open window held.
        Dim saved = New ExpoPDF(template).Settings.SavedSettings.MergeFieldList.GetField("Name")
        ' The mapping is saved as TABLE.COLUMN together with the map type's name.
        Assert.Equal({"TBL_CONTACT.LASTNAME", "ContactField"}, {saved.MapDescriptor, saved.MapType.ToString()})
    End Sub

    <Fact>
    Public Sub TheFieldMapWritesACopyOfTheFormWithEachTextFieldShowingItsName()
        Dim template = PdfHost.Form("Names")
        Using map As New frmFieldMap(New ExpoPDF(template))
            map.Show()
            ' Answering Yes to the notice lets the copy be written. Only the start of the message
            ' is pinned.
            Assert.StartsWith("Please be aware that you will only see the field names of the text fields.", ActToPDFFormsTests.Windows(Sub() Find(Of Button)(map, "btnShowFieldNames").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
                                                                                                      {"MessageBoxForm", Sub(m) m.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()}}).Single())
        End Using
        ' The copy sits next to the template, named after it with "_fieldnames" added.
        Dim values = PdfHost.Values(IO.Path.Combine(PdfHost.Forms, "Names_fieldnames.pdf"))
        ' Each text field's value is its own name; the combo box Country gets no /V at all, so
        ' Values reports Nothing for it. Member and Title are not checked.
        Assert.Equal({"Name", "Company", "Number", Nothing}, {values("Name"), values("Company"), values("Number"), values("Country")})
    End Sub

    <Fact>
    Public Sub TheNamingConventionsEditorInsertsAVariableAndTheFormIsNamedByIt()
        Dim template = PdfHost.Form("Named")
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "C:TBL_CONTACT.FULLNAME"}})
        Using naming As New frmNamingConvention(New ExpoPDF(template))
            naming.Show()
            Assert.Equal({"frmSyntaxEditor"}, Answering(Sub() Find(Of Button)(naming, "btnEditor").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"frmSyntaxEditor", Ok(Sub(f)
                                                                                                                                                                                     Find(Of Control)(f, "rtbSyntax").Text = "Copy of "
                                                                                                                                                                                     ' SelectionStart is set through Object because the
                                                                                                                                                                                     ' editor control's type is not named here. 8 is the
                                                                                                                                                                                     ' length of "Copy of ", so the caret sits at the end
                                                                                                                                                                                     ' of the text.
                                                                                                                                                                                     CType(f.Controls.Find("rtbSyntax", True).Single(), Object).SelectionStart = 8
                                                                                                                                                                                     Dim variables = Find(Of ComboBox)(f, "cboVariables")
                                                                                                                                                                                     ' Picking the TemplateName variable inserts
                                                                                                                                                                                     ' "[TemplateName]" at the caret, which gives "Copy
                                                                                                                                                                                     ' of [TemplateName]".
                                                                                                                                                                                     variables.SelectedIndex = variables.Items.Cast(Of Object)().ToList().FindIndex(Function(o) CObj(o).DisplayName = "TemplateName")
                                                                                                                                                                                 End Sub)}}))
            Assert.Equal("Copy of [TemplateName]", Find(Of TextBox)(naming, "txtNamingConvention").Text)
            Find(Of Button)(naming, "btnOK").PerformClick()
        End Using
        Assert.Equal("Copy of [TemplateName]", New ExpoPDF(template).Settings.SavedSettings.NamingConvention)
        ' The naming convention resolves [TemplateName] to "Named", so the filled form is saved as
        ' "Copy of Named.pdf" in the document folder.
        ActToPDFFormsTests.Run(template, False)
        Assert.True(IO.File.Exists(IO.Path.Combine(PdfHost.Documents, "Copy of Named.pdf")))
    End Sub

    <Fact>
    Public Sub AttachingAsADocumentShortcutLinksTheFilledFormItselfToTheContact()
        Dim template = PdfHost.Form("Shortcut")
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "C:TBL_CONTACT.FULLNAME"}})
        Assert.Equal({"frmAttachmentSettings"}, Menu(template, "mnuAutoAttach", New Dictionary(Of String, Action(Of Form)) From {{"frmAttachmentSettings", Ok(Sub(f) Find(Of RadioButton)(f, "rbDocumentShortcut").Checked = True)}}))
        ' Reading the value through a new ExpoPDF confirms that the radio button choice reached
        ' the settings file.
        Assert.Equal(ExpoPDFSettings.AttachmentEnum.DocumentsAsShortcut, CType(New ExpoPDF(template).Settings.SavedSettings.Attachment, ExpoPDFSettings.AttachmentEnum))
        ActToPDFFormsTests.Run(template, False)
        ' Single fails if the run left no history for the file, or more than one, for the current
        ' contact.
        Dim history = Fixture.App.ActFramework.Histories.GetHistories(Nothing, Fixture.App.ApplicationState.CurrentContact, Nothing, True).Cast(Of Act.Framework.Histories.History)().Single(Function(h) h.Regarding = "Shortcut.pdf")
        ' The history's attachment points at the filled file in the document folder.
        Assert.Equal(IO.Path.Combine(PdfHost.Documents, "Shortcut.pdf"), history.Attachment.FileName)
    End Sub

    <Fact>
    Public Sub TheDefaultAutoNumberIsSavedWithTheFormAndPickedInTheMainWindow()
        Dim template = PdfHost.Form("Numbered")
        ' Two schemes, each an INI section with a Syntax key; lines end in vbLf only.
        PdfHost.Autonumbers("[Invoices]" & vbLf & "Syntax=INV-[#]" & vbLf & "[Quotes]" & vbLf & "Syntax=Q-[#]" & vbLf)
        Dim picked As String = Nothing
        Assert.Equal({"frmDefaultAutoNumber"}, Menu(template, "mnuAutoNumber", New Dictionary(Of String, Action(Of Form)) From {{"frmDefaultAutoNumber", Ok(Sub(f)
                                                                                                                                                                Dim combo = Find(Of ComboBox)(f, "cboAutoNumbers")
                                                                                                                                                                ' SelectedItem must be an Autonumber instance taken
                                                                                                                                                                ' from the combo's own items.
                                                                                                                                                                combo.SelectedItem = combo.Items.OfType(Of Autonumber)().Single(Function(a) a.Name = "Quotes")
                                                                                                                                                            End Sub)}}, Sub(f) picked = Find(Of ComboBox)(f, "cboAutoNumber").Text))
        Assert.Equal("Quotes", New ExpoPDF(template).Settings.SavedSettings.DefaultAutoNumber)
        Assert.Equal("Quotes", picked)
    End Sub

    <Fact>
    Public Sub TheBlankEntryClearsTheDefaultAutoNumber()
        Dim template = PdfHost.Form("Unnumbered")
        PdfHost.Autonumbers("[Quotes]" & vbLf & "Syntax=Q-[#]" & vbLf)
        Dim pdf As New ExpoPDF(template)
        ' The default is written straight to the settings file, so the test starts from a
        ' non-empty value.
        pdf.Settings.SavedSettings.DefaultAutoNumber = "Quotes"
        pdf.Settings.SaveToFile()
        ' Index 0 is the blank entry, listed ahead of the schemes.
        Menu(template, "mnuAutoNumber", New Dictionary(Of String, Action(Of Form)) From {{"frmDefaultAutoNumber", Ok(Sub(f) Find(Of ComboBox)(f, "cboAutoNumbers").SelectedIndex = 0)}})
        ' A cleared default is saved as an empty string, not as Nothing.
        Assert.Equal("", New ExpoPDF(template).Settings.SavedSettings.DefaultAutoNumber)
    End Sub

    <Fact>
    Public Sub TheAutoNumbersWindowListsTheSchemesAndDeletesOneAfterAsking()
        PdfHost.Autonumbers("[Invoices]" & vbLf & "Syntax=INV-[#]" & vbLf & "[Quotes]" & vbLf & "Syntax=Q-[#]" & vbLf)
        Using list = Window("frmAutoNumbersList")
            list.Show()
            Dim names = Find(Of ListBox)(list, "lstAutoNumbers")
            Assert.Equal({"Invoices", "Quotes"}, names.Items.Cast(Of Object)().Select(Function(o) names.GetItemText(o)))
            ' Index 1 is Quotes: the schemes are listed in the order of the file's sections.
            names.SelectedIndex = 1
            Assert.Equal({"Are you sure you want to delete 'Quotes'?"}, ActToPDFFormsTests.Windows(Sub() Find(Of Button)(list, "btnDelete").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
                                                                                                      {"MessageBoxForm", Sub(m) m.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()}}))
            ' The manager reads Autonumbers.ini again, so this proves the deletion reached the
            ' file; the next assert checks that the list box was refreshed too.
            Assert.Equal({"Invoices"}, AutonumberManager.GetAutonumbers().Select(Function(a) a.Name))
            Assert.Equal({"Invoices"}, names.Items.Cast(Of Object)().Select(Function(o) names.GetItemText(o)))
        End Using
    End Sub

    <Fact>
    Public Sub ThePreferencesKeepTheFoldersAndFrequentFormsAndRefuseAMissingFolder()
        Dim template = PdfHost.Form("Preferred")
        ' The folder is created inside the document folder, so it exists and the preferences
        ' accept it.
        Dim other = IO.Directory.CreateDirectory(IO.Path.Combine(PdfHost.Documents, "other")).FullName
        Dim frequents As List(Of String) = Nothing
        ' The launcher's settings are shared by every test in the collection, so the Finally
        ' restores the document folder and currency setting. Otherwise later runs would write to
        ' the other folder.
        Try
            Assert.Equal({"frmPreferences"}, Menu(template, "mnuPreferences", New Dictionary(Of String, Action(Of Form)) From {{"frmPreferences", Ok(Sub(f)
                                                                                                                                                     Find(Of CheckBox)(f, "chkAllUsers").Checked = False
                                                                                                                                                     Find(Of CheckBox)(f, "chkForceCurrency").Checked = False
                                                                                                                                                     Find(Of Control)(f, "sfDefaultDocumentFolder").Text = other
                                                                                                                                                     ' A second frequent entry is added; no file exists
                                                                                                                                                     ' for it.
                                                                                                                                                     Find(Of ListBox)(f, "lstFrequents").Items.Add(template & "2")
                                                                                                                                                 End Sub)}}, Sub(f) frequents = Find(Of ComboBox)(f, "cboTemplate").Items.Cast(Of String)().ToList()))
            ' Frequent forms are stored as one string joined by "|". FORCE_CURRENCY is compared
            ' through ToString because the setting comes back as Object.
            Assert.Equal({other, "False", template & "|" & template & "2"}, {PdfHost.Setting("DOCUMENT_FOLDER"), PdfHost.Setting("FORCE_CURRENCY").ToString(), PdfHost.Setting("FREQUENT_DOCUMENTS")})
            Assert.Equal({template, template & "2"}, frequents)
            ' A second window, given a folder that does not exist: the message is shown and
            ' DialogResult stays None, so the window stays open and the saved folder is left as it
            ' was.
            Using f As New frmPreferences()
                f.Show()
                Find(Of Control)(f, "sfDefaultDocumentFolder").Text = other & "-missing"
                Assert.Equal({"The Default Document folder does not exist!"}, ActToPDFFormsTests.Windows(Sub() Find(Of Button)(f, "btnOK").PerformClick()))
                Assert.Equal(DialogResult.None, f.DialogResult)
            End Using
            Assert.Equal(other, PdfHost.Setting("DOCUMENT_FOLDER"))
        Finally
            PdfHost.Setting("DOCUMENT_FOLDER", PdfHost.Documents)
            PdfHost.Setting("FORCE_CURRENCY", True)
        End Try
    End Sub

    <Fact>
    Public Sub TheUserSelectionShowsTheUsersChosenBeforeAndReturnsTheOneChosen()
        Using users = Window("frmUserSelection")
            ' The public field is set before Show, so the window opens with that earlier choice
            ' already selected.
            users.GetType().GetField("sSelectedNames").SetValue(users, "Chris Huffman")
            users.Show()
            Dim list = Find(Of ListBox)(users, "LbACTUsers1")
            Assert.Equal({"Chris Huffman"}, list.SelectedItems.Cast(Of Object)().Select(Function(o) list.GetItemText(o)))
            ' Because an earlier choice exists, the window starts in selected-users mode.
            Assert.True(Find(Of RadioButton)(users, "rbSelected").Checked)
            list.SelectedIndex = list.Items.Cast(Of Object)().ToList().FindIndex(Function(o) list.GetItemText(o) = "Allison Mikola")
            Find(Of Button)(users, "btnOK").PerformClick()
            ' ReturnedValue holds only the newly chosen name. It is read by reflection because the
            ' window's class is not public.
            Assert.Equal("Allison Mikola", users.GetType().GetField("ReturnedValue").GetValue(users))
        End Using
    End Sub

    <Fact>
    Public Sub TheOptionsAndHelpMenusOpenTheIntegrateAboutAndUpdateWindows()
        Dim template = PdfHost.Form("Menus")
        ' No answers are given, so each window is left to the Windows helper. Only the integrate
        ' window's type name is pinned; the about and update windows are only counted.
        Assert.Equal({"FormIntegrate"}, Menu(template, "mnuIntegrate", Nothing))
        Assert.Single(Menu(template, "mnuAbout", Nothing))
        Assert.Single(Menu(template, "mnuUpdate", Nothing))
    End Sub
End Class
