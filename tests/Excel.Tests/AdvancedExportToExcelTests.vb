' 133 Advanced Export To Excel: its command on a list and its icon on a detail view's tabs open the
' main window (made for host v17, the add-on refuses this host's v22 with its own message: the
' window is tested behind that check), where a report's definition is kept (template, sheet,
' top-left cell, fields, labels) and Export writes the records into a copy of the template that is
' saved in the export folder and opened; a tab's records for the current record, notes as the note
' filter asks; the preferences.
Imports ClosedXML.Excel
Imports Microsoft.Win32

''' <summary>
''' Shares the Excel host with the other Excel tests and runs one at a time with them. The add-on's
''' settings are therefore rewritten by each constructor.
''' </summary>
<Collection("Excel")>
Public Class AdvancedExportToExcelTests
    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' The command's URN in the host's tools menu, run through RunCommand.
    ''' </summary>
    Private Const Urn As String = "act-ui://com.act/application/menu/tools/Advanced Export To Excel"
    ''' <summary>
    ''' xUnit builds a new class instance per test, so each test gets its own report and export
    ''' folders. That is why Exported can expect exactly one file.
    ''' </summary>
    Private ReadOnly Reports As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "reports-" & Guid.NewGuid().ToString("N"))).FullName
    Private ReadOnly Exports As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "exports-" & Guid.NewGuid().ToString("N"))).FullName

    ''' <summary>
    ''' Runs before every test. It points the add-on at this test's folders and turns the name
    ''' prompt off so Export saves without asking. It also restores whatever an earlier test
    ''' changed, such as the prompt choice in the preferences test. The contact list view supplies
    ''' the records exported.
    ''' </summary>
    Public Sub New(ByVal launched As ExcelHost)
        Fixture = launched.Host
        Setting("REPORT_FOLDER", Reports)
        Setting("EXPORT_FOLDER", Exports)
        Setting("PROMPT_FOR_NAME", False)
        Fixture.App.ShowListView("Contact")
    End Sub

    ''' <summary>The main window as the command (or a tab's icon, with its source) opens it once the add-on's checks pass; the windows it opened.</summary>
    Private Shared Function Main(ByVal source As Fenmelix.AdvancedExportToExcel.SourceDetails, ByVal answers As Dictionary(Of String, Action(Of Form))) As List(Of String)
        ' ShowDialog blocks until an answer closes the window; Using then disposes it.
        Return Answering(Sub()
                             Using f As New Fenmelix.AdvancedExportToExcel.frmMain(source)
                                 f.ShowDialog()
                             End Using
                         End Sub, answers)
    End Function

    ''' <summary>The main window shown, its definition filled in, then Export pressed, answering the windows
    ''' Export opens (Mono answers no dialog opened from within another's answer); the windows it opened.</summary>
    Private Shared Function Export(ByVal source As Fenmelix.AdvancedExportToExcel.SourceDetails, ByVal define As Action(Of Form), ByVal answers As Dictionary(Of String, Action(Of Form))) As List(Of String)
        ' The window is shown modeless so define can fill it before Export is clicked. Using
        ' disposes it after Close.
        Using f As New Fenmelix.AdvancedExportToExcel.frmMain(source)
            f.Show()
            define(f)
            Dim seen = Answering(Sub() Find(Of Button)(f, "btnExport").PerformClick(), answers)
            f.Close()
            Return seen
        End Using
    End Function

    ''' <summary>The add-on's descriptor and one of its settings (AppSettings), written as its preferences do.</summary>
    Private Shared Function Addon() As Object
        ' Reads the static ThisAddon field of the add-on's Plugin type by reflection. The type is
        ' found through the assembly that holds SourceDetails.
        Return GetType(Fenmelix.AdvancedExportToExcel.SourceDetails).Assembly.GetType("Fenmelix.AdvancedExportToExcel.Plugin").GetField("ThisAddon").GetValue(Nothing)
    End Function

    Private Shared Sub Setting(ByVal name As String, ByVal value As Object)
        ' AppSettings keeps its setting keys as non-public static fields. The key object read
        ' here, not its name, is passed to SetSetting.
        Dim s = GetType(Fenmelix.AdvancedExportToExcel.SourceDetails).Assembly.GetType("Fenmelix.AdvancedExportToExcel.AppSettings").GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        CObj(Addon()).ApplicationSettings.SetSetting(s, value)
    End Sub

    ''' <summary>A template: a title with the date placeholder in A1, and two marker rows (3 and 4, the first filled) framing where the rows go.</summary>
    Private Sub Template(ByVal name As String)
        Using book As New XLWorkbook()
            Dim ws = book.Worksheets.Add("Data")
            ' The doubled brackets mark the placeholder that export replaces with the export's
            ' date and time.
            ws.Cell(1, 1).Value = "Export of [[CreateDate]]"
            ws.Range(3, 1, 3, 3).Style.Fill.BackgroundColor = XLColor.Yellow
            ws.Cell(4, 1).Value = "end"
            ' Saved in the report folder, because the definitions name their template by file name
            ' alone.
            book.SaveAs(IO.Path.Combine(Reports, name))
        End Using
    End Sub

    ''' <summary>Fills in the main window's definition of a report and presses its buttons, in order.</summary>
    Private Function Define(ByVal report As String, ByVal template As String, ByVal topLeft As String, ByVal fields As String(), ByVal labels As Boolean, ParamArray buttons As String()) As Action(Of Form)
        ' The buttons are pressed in the order given. For example, "btnSave" then "btnExport"
        ' stores the definition before exporting.
        Return Sub(f)
                   Find(Of ComboBox)(f, "cboReport").Text = report
                   Find(Of TextBox)(f, "txtTemplate").Text = template
                   Find(Of TextBox)(f, "txtTopLeft").Text = topLeft
                   Find(Of TextBox)(f, "txtFields").Lines = fields
                   Find(Of CheckBox)(f, "chkLabels").Checked = labels
                   For Each b In buttons
                       Find(Of Button)(f, b).PerformClick()
                   Next
               End Sub
    End Function

    Private Shared Function Rows(ByVal path As String) As List(Of String)
        Using book As New XLWorkbook(path)
            Dim ws = book.Worksheet(1)
            ' Turns each row, from 1 to the last used row, into its first three cells' formatted
            ' text joined by "|". A row with "Ann Lee" in A, "Acme" in B and nothing in C gives
            ' "Ann Lee|Acme|".
            Return Enumerable.Range(1, ws.LastRowUsed().RowNumber()).Select(Function(r) String.Join("|", Enumerable.Range(1, 3).Select(Function(c) ws.Cell(r, c).GetFormattedString()))).ToList()
        End Using
    End Function

    Private Function Exported() As String
        ' Single throws unless the export folder holds exactly one file.
        Return IO.Directory.GetFiles(Exports).Single()
    End Function

    <Fact>
    Public Sub TheCommandRefusesThisHostVersionWithItsOwnMessage()
        Dim texts As New List(Of String)
        ' The message box's text is read from its private msgbox_text field. RunCommand still
        ' returns True though the add-on refuses.
        Assert.Equal({"MessageBoxForm"}, Answering(Sub() Assert.True(Fixture.App.RunCommand(Urn)), New Dictionary(Of String, Action(Of Form)) From {
            {"MessageBoxForm", Sub(f) texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))}}))
        Assert.StartsWith("This add-on is designed to work with v17. We detected that your database version is v.22", texts.Single())
    End Sub

    <Fact>
    Public Sub ExportWritesTheContactListUnderItsLabelsIntoACopyOfTheTemplateInTheExportFolder()
        Template("list.xlsx")
        Assert.Equal({"frmMain"}, Main(Nothing, New Dictionary(Of String, Action(Of Form)) From {
            {"frmMain", Define("Contact list", "list.xlsx", "A3", {"TBL_CONTACT.FULLNAME", "TBL_CONTACT.COMPANYNAME"}, True, "btnSave", "btnExport")}}))
        Dim contacts = Fixture.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().ToList()
        Assert.NotEmpty(contacts)
        Dim company = Fixture.App.ActFramework.GetFieldDescriptor("TBL_CONTACT.COMPANYNAME")
        Dim lines = Rows(Exported())
        ' The date placeholder holds the export's date and time; the marker rows are gone.
        Assert.Equal("Export of " & CDate(lines(0).Substring(10).TrimEnd("|"c)).ToString() & "||", lines(0))
        ' Row 2 stays blank. The labels go in A3, the top-left cell, each as "table | field".
        Assert.Equal({"||", "Contact | Contact|Contact | Company|"}, lines.Skip(1).Take(2))
        ' One row follows per contact, in list order, with the company read through its field
        ' descriptor.
        Assert.Equal(contacts.Select(Function(c) c.FullName & "|" & CStr(company.GetValue(c)) & "|"), lines.Skip(3))
        ' The saved copy's name starts with the template's base name and an underscore.
        Assert.StartsWith("list_", IO.Path.GetFileName(Exported()))
    End Sub

    <Fact>
    Public Sub SaveKeepsTheReportDefinitionWhichTheWindowShowsAgain()
        Template("kept.xlsx")
        Main(Nothing, New Dictionary(Of String, Action(Of Form)) From {{"frmMain", Define("Kept", "kept.xlsx", "B5", {"TBL_CONTACT.FULLNAME", "TBL_CONTACT.EMAIL"}, True, "btnSave")}})
        ' The definition is stored as an ini-style file named after the report, with a .cnt
        ' extension, in the report folder.
        Dim ini = IO.File.ReadAllText(IO.Path.Combine(Reports, "Kept.cnt"))
        Assert.Contains("Fields=TBL_CONTACT.FULLNAME,TBL_CONTACT.EMAIL", ini)
        Assert.Contains("ExcelFile=kept.xlsx", ini)
        ' B5 is stored zero-based: row 5 becomes 4 and column B becomes 1.
        Assert.Contains("TopLeftCellRowIndex=4", ini)
        Assert.Contains("TopLeftCellColumnIndex=1", ini)
        Assert.Contains("IncludeColumnLabels=1", ini)
        Dim shown As String() = Nothing
        ' Choosing the report by name reloads the saved definition, and the top-left cell shows as
        ' "B5" again.
        Main(Nothing, New Dictionary(Of String, Action(Of Form)) From {{"frmMain", Sub(f)
                                                                                      Find(Of ComboBox)(f, "cboReport").Text = "Kept"
                                                                                      shown = {Find(Of TextBox)(f, "txtTemplate").Text, Find(Of TextBox)(f, "txtTopLeft").Text, Find(Of TextBox)(f, "txtFields").Text.Replace(vbCrLf, ","), CStr(Find(Of CheckBox)(f, "chkLabels").Checked)}
                                                                                  End Sub}})
        Assert.Equal({"kept.xlsx", "B5", "TBL_CONTACT.FULLNAME,TBL_CONTACT.EMAIL", "True"}, shown)
    End Sub

    <Fact>
    Public Sub AReportOfTheOlderFormatStartsAtItsTopLeftCell()
        ' The older format keeps the top-left cell as a reference such as "BC3" rather than as two
        ' indices. The window shows it as written.
        IO.File.WriteAllText(IO.Path.Combine(Reports, "Old.cnt"), "[Settings]" & vbCrLf & "Fields=TBL_CONTACT.FULLNAME" & vbCrLf & "ExcelFile=old.xlsx" & vbCrLf & "TopLeftCell=BC3" & vbCrLf)
        Dim shown As String = Nothing
        Main(Nothing, New Dictionary(Of String, Action(Of Form)) From {{"frmMain", Sub(f)
                                                                                      Find(Of ComboBox)(f, "cboReport").Text = "Old"
                                                                                      shown = Find(Of TextBox)(f, "txtTopLeft").Text
                                                                                  End Sub}})
        Assert.Equal("BC3", shown)
    End Sub

    <Fact>
    Public Sub AReportWithoutItsTemplateIsSaidAndNothingIsExported()
        Dim texts As New List(Of String)
        ' The template named here is never created, so Export stops at the message and writes
        ' nothing.
        Export(Nothing, Define("Lost", "missing.xlsx", "A1", {"TBL_CONTACT.FULLNAME"}, False, "btnSave"), New Dictionary(Of String, Action(Of Form)) From {
            {"MessageBoxForm", Sub(f) texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))}})
        Assert.Equal({"Can't find the Excel file to be used as a template. Please adjust your report settings."}, texts)
        Assert.Empty(IO.Directory.GetFiles(Exports))
    End Sub

    <Fact>
    Public Sub AnExportFolderThatIsMissingIsSaidAndNothingIsSaved()
        Template("gone.xlsx")
        ' The export folder points at a subfolder that does not exist. Checking file-system
        ' entries proves that neither a file nor that folder was created.
        Setting("EXPORT_FOLDER", IO.Path.Combine(Exports, "gone"))
        Dim texts As New List(Of String)
        Export(Nothing, Define("Gone", "gone.xlsx", "A3", {"TBL_CONTACT.FULLNAME"}, False, "btnSave"), New Dictionary(Of String, Action(Of Form)) From {
            {"MessageBoxForm", Sub(f) texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))}})
        Assert.StartsWith("Unable to save the Exported file.", texts.Single())
        Assert.Empty(IO.Directory.GetFileSystemEntries(Exports))
    End Sub

    <Fact>
    Public Sub ATabsIconExportsTheHistoriesOfTheCurrentContactBesideItsFields()
        ' The first contact with at least one history is used, so the export has rows to compare.
        Dim contact = Fixture.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().First(Function(c) Fixture.App.ActFramework.Histories.GetHistories(Nothing, c, Nothing, True).Count > 0)
        Fixture.App.ApplicationState.CurrentContact = contact
        Dim histories = Fixture.App.ActFramework.Histories.GetHistories(Nothing, contact, Nothing, True).Cast(Of Act.Framework.Histories.History)().ToList()
        Assert.NotEmpty(histories)
        Template("history.xlsx")
        ' The source names the contact as parent and histories as the child table, as a tab's icon
        ' passes it. Contact fields and "History | Regarding" mix in one report.
        Main(New Fenmelix.AdvancedExportToExcel.SourceDetails(Nothing, Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, Fenmelix.ACTExpo.ACTFunctions.TableType.History), New Dictionary(Of String, Action(Of Form)) From {
            {"frmMain", Define("Histories", "history.xlsx", "A3", {"TBL_CONTACT.FULLNAME", "History | Regarding"}, False, "btnSave", "btnExport")}})
        ' Without labels the rows start right after the title and the blank row. Each history
        ' gives one row carrying the contact's name.
        Assert.Equal(histories.Select(Function(h) contact.FullName & "|" & h.Regarding & "|"), Rows(Exported()).Skip(2))
    End Sub

    <Fact>
    Public Sub TheNotesTabExportsTheLastNoteOnlyOrThoseOfTheDateRange()
        Dim contact = Fixture.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().Single(Function(c) c.ID = New Guid("c0000000-0000-4000-8000-000000000002"))
        Fixture.App.ApplicationState.CurrentContact = contact
        ' Notes are sorted newest first, so First is the latest note and Last the oldest.
        Dim notes = Fixture.App.ActFramework.Notes.GetNotes(Nothing, contact, Nothing, True).Cast(Of Act.Framework.Notes.Note)().OrderByDescending(Function(n) n.DisplayDate).ToList()
        Assert.True(notes.Count > 1)
        Template("notes.xlsx")
        Dim source As New Fenmelix.AdvancedExportToExcel.SourceDetails(Nothing, Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, Fenmelix.ACTExpo.ACTFunctions.TableType.Note)
        ' Builds the date filter's answer. The range is set to the oldest note's day in both
        ' cases, but only the date-range choice uses it.
        Dim filter = Function(lastOnly As Boolean) CType(Sub(f As Form)
                                                            Find(Of RadioButton)(f, If(lastOnly, "rbLastNote", "rbDateRange")).Checked = True
                                                            Find(Of RadioButton)(f, "rbSpecific").Checked = True
                                                            Find(Of DateTimePicker)(f, "dtFrom").Value = notes.Last().DisplayDate.Date
                                                            Find(Of DateTimePicker)(f, "dtTo").Value = notes.Last().DisplayDate.Date
                                                            Find(Of Button)(f, "btnOK").PerformClick()
                                                        End Sub, Action(Of Form))
        ' The last-note filter exports only the newest note's text.
        Assert.Equal({"frmSelectDate"}, Export(source, Define("Notes", "notes.xlsx", "A3", {"Note | Regarding"}, False, "btnSave"), New Dictionary(Of String, Action(Of Form)) From {{"frmSelectDate", filter(True)}}))
        Assert.Equal({notes.First().NoteText & "||"}, Rows(Exported()).Skip(2))
        ' Deleted so Exported finds a single file after the second export.
        IO.File.Delete(Exported())
        ' No buttons are pressed because the "Notes" definition was already saved. Export then
        ' runs with the date range.
        Export(source, Define("Notes", "notes.xlsx", "A3", {"Note | Regarding"}, False), New Dictionary(Of String, Action(Of Form)) From {{"frmSelectDate", filter(False)}})
        Assert.Equal({notes.Last().NoteText & "||"}, Rows(Exported()).Skip(2))
    End Sub

    <Fact>
    Public Sub AnHtmlNoteIsExportedAsTheWholeTextOfItsBody()
        Dim contact = Fixture.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().Single(Function(c) c.ID = New Guid("c0000000-0000-4000-8000-000000000002"))
        Fixture.App.ApplicationState.CurrentContact = contact
        Dim note = Fixture.App.ActFramework.Notes.GetNotes(Nothing, contact, Nothing, True).Cast(Of Act.Framework.Notes.Note)().OrderByDescending(Function(n) n.DisplayDate).First()
        Dim text = note.NoteText
        ' The note is given an HTML body for this test only. Finally restores its text so later
        ' tests sharing the host see the original.
        note.NoteText = "<html><body><p>Call back on Monday</p></body></html>"
        Try
            Template("html.xlsx")
            Export(New Fenmelix.AdvancedExportToExcel.SourceDetails(Nothing, Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, Fenmelix.ACTExpo.ACTFunctions.TableType.Note),
                   Define("Html", "html.xlsx", "A3", {"Note | Regarding"}, False, "btnSave"), New Dictionary(Of String, Action(Of Form)) From {
                   {"frmSelectDate", Sub(f)
                                         Find(Of RadioButton)(f, "rbLastNote").Checked = True
                                         Find(Of Button)(f, "btnOK").PerformClick()
                                     End Sub}})
            ' Only the body's text is expected, with the tags removed.
            Assert.Equal({"Call back on Monday||"}, Rows(Exported()).Skip(2))
        Finally
            note.NoteText = text
        End Try
    End Sub

    <Fact>
    Public Sub PreferencesKeepTheFoldersAndWhetherANameIsAsked()
        ' The alternative export folder already exists, created inside this test's export folder.
        Dim other = IO.Directory.CreateDirectory(IO.Path.Combine(Exports, "other")).FullName
        Dim seen As New List(Of String)
        ' The window loaded and its OK pressed as the user does (not shown: Mono's nested dialogs aside).
        Dim preferences = Sub(answer As Action(Of Form))
                              Using f As New Fenmelix.AdvancedExportToExcel.frmPreferences
                                  ' OnLoad is raised by reflection so the window fills its
                                  ' controls from the saved preferences without being shown.
                                  GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
                                  answer(f)
                              End Using
                          End Sub
        preferences(Sub(f)
                        seen.Add(Find(Of TextBox)(f, "txtExportFolder").Text)
                        Find(Of TextBox)(f, "txtExportFolder").Text = other
                        Find(Of RadioButton)(f, "rbPromptForName").Checked = True
                        ' Calls the private OK handler, which saves the edited preferences.
                        Invoke(f, "btnOK_Click")
                    End Sub)
        preferences(Sub(f)
                        seen.Add(Find(Of TextBox)(f, "txtExportFolder").Text)
                        seen.Add(CStr(Find(Of RadioButton)(f, "rbPromptForName").Checked))
                    End Sub)
        ' The first load shows the constructor's export folder. The second shows the saved folder
        ' and the prompt choice.
        Assert.Equal({Exports, other, "True"}, seen)
    End Sub
End Class
