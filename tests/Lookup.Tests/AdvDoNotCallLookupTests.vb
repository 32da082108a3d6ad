' 048 AdvDoNotCallLookup: its command's main window checks the current record's phone numbers or a
' typed number against the Do-Not-Call list files, warns of stale lists, keeps its preferences and
' converts a raw file into a list.
Imports Fenmelix.ACTExpo

<Collection("Host")>
Public Class AdvDoNotCallLookupTests
    Private Const Name As String = "Advanced Do Not Call Lookup"
    ''' <summary>
    ''' The list files live here; the constructor deletes and recreates it before every test.
    ''' </summary>
    Private Shared ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "dnc-tests")

    ''' <summary>Each test starts as on a new computer, its trial not begun (the add-on's code is 0), with
    ''' no list and no preference.</summary>
    Public Sub New()
        ' DeleteValue with False ignores a value that is already absent, so a first run on a clean
        ' machine does not throw.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion").DeleteValue(Crypto.EncryptString("FirstRun0"), False)
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\").DeleteValue(Crypto.EncryptString("LastRun0"), False)
        ' Wiping the folder keeps list files from an earlier test from being read as lists.
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
        IO.Directory.CreateDirectory(Folder)
        ' The folder is created first because File.Delete throws on a missing directory, though
        ' not on a missing file.
        IO.Directory.CreateDirectory(Addon.DataFolder)
        IO.File.Delete(IO.Path.Combine(Addon.DataFolder, "Default.txt"))
        ' Each of the three preferences is removed from the current user's location, so the add-on
        ' falls back to its defaults.
        For Each s In {"FieldList1", "WarningDays", "ListFolder"}
            Addon.ApplicationSettings.DeleteSetting(New ApplicationSettings.StringSetting(s, ""), ApplicationSettings.Location.CurrentUser)
        Next
    End Sub

    Private Shared ReadOnly Property Addon As FenmelixAddon
        Get
            ' Type.GetType with True throws if the plugin assembly or type cannot be found.
            ' ThisAddon is read as a shared field, hence GetValue(Nothing).
            Return CType(Type.GetType("Fenmelix.AdvDoNotCallLookup.Plugin, Fenmelix.AdvDoNotCallLookup", True).GetField("ThisAddon").GetValue(Nothing), FenmelixAddon)
        End Get
    End Property

    ''' <summary>A list file: its first line (a date, or the unsorted mark), then the numbers.</summary>
    Private Shared Function List(ByVal fileName As String, ByVal first As String, ParamArray numbers As String()) As String
        Dim path = IO.Path.Combine(Folder, fileName)
        ' The first line comes before the numbers, one per line. The full path is returned so it
        ' can go straight into Defaults or a setting.
        IO.File.WriteAllLines(path, {first}.Concat(numbers))
        Return path
    End Function

    ''' <summary>A list's name as the add-on names it (ACTExpo's file name without folder and extension).</summary>
    Private Shared Function Named(ByVal fileName As String) As String
        ' FileInfoExt's CoreFileName is used so the expected text matches the name the add-on
        ' itself prints.
        Return New FileInfoExt(IO.Path.Combine(Folder, fileName)).CoreFileName
    End Function

    ''' <summary>The default lists and the contact's phone fields, as the preferences save them.</summary>
    Private Shared Sub Defaults(ParamArray lists As String())
        ' Default.txt takes one list path per line. FieldList1 names the business phone field,
        ' with a trailing comma, as the preferences write it.
        IO.File.WriteAllLines(IO.Path.Combine(Addon.DataFolder, "Default.txt"), lists)
        Addon.ApplicationSettings.SetSetting(New ApplicationSettings.StringSetting("FieldList1", ""), "TBL_CONTACT.BUSINESS_PHONE,", ApplicationSettings.Location.CurrentUser)
    End Sub

    ''' <summary>Opens the main window from the add-on's command, past the trial window (Try).</summary>
    Private Shared Sub Main(ByVal fixture As HostFixture, ByVal act As Action(Of Form))
        ' CommandUrn looks the command up by its caption; Nothing means the add-on registered no
        ' such command.
        Dim urn = Dialogs.CommandUrn(fixture.App, Name)
        Assert.NotNull(urn)
        ' The runs nest: the outer one waits for frmMain, and its opener waits for the trial
        ' window, clicks Try, and only then runs the command, since the trial window comes first.
        Dialogs.Run("frmMain", act, Sub() Dialogs.Run("FormTrial", Sub(t) Dialogs.Find(Of Button)(t, "btnTry").PerformClick(), Sub() fixture.App.RunCommand(urn)))
    End Sub

    Private Shared Sub Menu(ByVal f As Form, ByVal item As String)
        ' The menu items are non-public instance properties of the form, so they are read by
        ' reflection and clicked.
        CType(f.GetType().GetProperty(item, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), MenuItem).PerformClick()
    End Sub

    ''' <summary>Runs the main window's choice and returns the result window's number, status and details.</summary>
    Private Shared Function Result(ByVal f As Form, ByVal choice As String) As String
        Dim shown As String = Nothing
        ' The checked radio button decides which check OK performs.
        Dialogs.Find(Of RadioButton)(f, choice).Checked = True
        ' The details are what the result's link shows.
        Dialogs.Run("frmResult", Sub(r) shown = Dialogs.Find(Of Label)(r, "lblNumber").Text & "|" & Dialogs.Find(Of Label)(r, "lblStatus").Text & "|" & CStr(r.GetType().GetField("_sDetails", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(r)).Trim(),
                    Sub() Dialogs.Find(Of Button)(f, "btnOK").PerformClick())
        Return shown
    End Function

    <Fact>
    Public Sub CheckRecordFindsTheContactsPhoneInAListAndNamesTheList()
        ' The contact's phone "+1 (480) 555-0101" reduces to 14805550101. That is the middle
        ' number of this sorted list dated today, so the record is found and no stale-list warning
        ' appears.
        Defaults(List("State.txt", Today.ToShortDateString(), "14805550100", "14805550101", "14805550199"))
        Using fixture As New HostFixture()
            Dim numbers As String = Nothing, shown As String = Nothing
            Main(fixture, Sub(f)
                              ' Each row is shown as its field label followed by the formatted
                              ' number, e.g. "Phone:+1 (480) 555-0101".
                              numbers = String.Join(",", Dialogs.Find(Of ListView)(f, "lstNumbers").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & i.SubItems(1).Text))
                              shown = Result(f, "rbCheck")
                          End Sub)
            Assert.Equal("Phone:+1 (480) 555-0101", numbers)
            Assert.StartsWith("The current record|is listed!|", shown)
            Assert.Contains("+1 (480) 555-0101 was found in the list named '" & Named("State.txt") & "'.", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TypedNumberIsListedOnlyWhereItsDigitsAreAndAnUnsortedListIsReadWhole()
        ' The sorted list stops at the first greater number; the unsorted one, read after it, to its end.
        Defaults(List("Sorted.txt", Today.ToShortDateString(), "2125550100", "3125550100", "2125550150"),
                 List("Raw.txt", "Raw" & "-Unsorted", "9995550000", "2125550177"))
        ' Worked through: 3125550100 is the second line of the sorted list. 2125550177 passes
        ' 2125550100, stops at the greater 3125550100, then turns up in the unsorted list.
        ' 2125550150 stops at the same point and is absent from the unsorted list, so it is not
        ' listed.
        Using fixture As New HostFixture()
            Dim listed As String = Nothing, notSorted As String = Nothing, skipped As String = Nothing
            Main(fixture, Sub(f)
                              Dialogs.Find(Of TextBox)(f, "txtNumber").Text = "(312) 555-0100"
                              listed = Result(f, "rbNumber")
                              Dialogs.Find(Of TextBox)(f, "txtNumber").Text = "212.555.0177"
                              notSorted = Result(f, "rbNumber")
                              Dialogs.Find(Of TextBox)(f, "txtNumber").Text = "212 555 0150"
                              skipped = Result(f, "rbNumber")
                          End Sub)
            ' The typed text is echoed in its original formatting, while the match itself was made
            ' on its digits.
            Assert.Equal("(312) 555-0100|is listed!|(312) 555-0100 was found in " & Named("Sorted.txt"), listed)
            Assert.Equal("212.555.0177|is listed!|212.555.0177 was found in " & Named("Raw.txt"), notSorted)
            ' When nothing is found, the details part is empty.
            Assert.Equal("212 555 0150|is not listed!|", skipped)
        End Using
    End Sub

    <Fact>
    Public Sub OpeningWarnsOfAListOlderThanTheWarningDays()
        ' One list is dated 60 days back and one today, against a 30-day limit, so exactly one
        ' warning is expected.
        Defaults(List("Old.txt", Today.AddDays(-60).ToShortDateString(), "1"), List("New.txt", Today.ToShortDateString(), "2"))
        ' The limit has to be stored before the fixture starts, because the warning comes as the
        ' window opens.
        Addon.ApplicationSettings.SetSetting(New ApplicationSettings.StringSetting("WarningDays", ""), "30", ApplicationSettings.Location.CurrentUser)
        Using fixture As New HostFixture()
            Dim warning As String = Nothing
            Dim urn = Dialogs.CommandUrn(fixture.App, Name)
            ' The message box's text sits in its private msgbox_text field. Main is given an empty
            ' action because only the opening matters here.
            Dialogs.Run("MessageBoxForm", Sub(m) warning = CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m)),
                        Sub() Main(fixture, Sub(f)
                                            End Sub))
            ' The age is counted in whole days from the list's first line: today minus 60 gives
            ' 60.
            Assert.Equal("The list named '" & Named("Old.txt") & "' is 60 days old.", warning)
        End Using
    End Sub

    <Fact>
    Public Sub PreferencesKeepTheListsFolderDaysAndPhoneFields()
        Dim state = List("State.txt", Today.ToShortDateString(), "1")
        Defaults(state)
        Using fixture As New HostFixture()
            Dim fields As String = Nothing
            Main(fixture, Sub(f)
                              Dialogs.Run("frmPreferences", Sub(p)
                                                                ' The saved field is listed by its label, so the
                                                                ' stored business phone field shows as "Phone".
                                                                fields = String.Join(",", Dialogs.Find(Of ListBox)(p, "lstFields").Items.Cast(Of Object)().Select(Function(x) x.ToString()))
                                                                ' OK should store the new folder and day count while
                                                                ' leaving Default.txt and the phone fields as they
                                                                ' were.
                                                                Dialogs.Find(Of TextBox)(p, "txtDefaultFolder").Text = Folder
                                                                Dialogs.Find(Of TextBox)(p, "txtDays").Text = "45"
                                                                Dialogs.Find(Of Button)(p, "btnOK").PerformClick()
                                                            End Sub, Sub() Menu(f, "mnuPreferences"))
                          End Sub)
            Assert.Equal("Phone", fields)
            Assert.Equal({state}, IO.File.ReadAllLines(IO.Path.Combine(Addon.DataFolder, "Default.txt")))
            Assert.Equal(Folder, Addon.ApplicationSettings.GetSettingFromAllLocations(New ApplicationSettings.StringSetting("ListFolder", "")))
            Assert.Equal("45", Addon.ApplicationSettings.GetSettingFromAllLocations(New ApplicationSettings.StringSetting("WarningDays", "")))
            Assert.Equal("TBL_CONTACT.BUSINESS_PHONE,", Addon.ApplicationSettings.GetSettingFromAllLocations(New ApplicationSettings.StringSetting("FieldList1", "")))
        End Using
    End Sub

    <Fact>
    Public Sub ConvertSortsTheRawNumbersIntoADatedListInTheListFolder()
        ' List writes its second argument as the first line, so here the raw file starts with a
        ' number. Of the four lines, one is blank and one repeats another.
        Dim raw = List("raw.csv", "(480) 555-0199", "480-555-0100", "", "(480) 555-0199")
        ' The "lists" subfolder is not created by the test, so the file found there later was
        ' written by Convert.
        Addon.ApplicationSettings.SetSetting(New ApplicationSettings.StringSetting("ListFolder", ""), IO.Path.Combine(Folder, "lists"), ApplicationSettings.Location.CurrentUser)
        Using fixture As New HostFixture()
            Dim asked As String = Nothing
            Main(fixture, Sub(f)
                              ' The outer run waits for the message box that Convert raises. Its
                              ' opener drives the convert window, and that window in turn is
                              ' opened from the menu.
                              Dialogs.Run("MessageBoxForm", Sub(m)
                                                                asked = CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                                                                ' The & access-key mark is stripped so the caption
                                                                ' compares as plain "No".
                                                                m.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "No").PerformClick()
                                                            End Sub,
                                          Sub() Dialogs.Run("frmConvert", Sub(c)
                                                                              c.Controls.OfType(Of TextBox)().Single().Text = raw
                                                                              c.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Convert").PerformClick()
                                                                          End Sub, Sub() Menu(f, "mnuCOnvert")))
                          End Sub)
            ' The blank line is dropped and the repeated number counted once, so four lines give 2
            ' numbers.
            Assert.StartsWith("The file has been converting successfully (2 phone numbers", asked)
            ' The output is named after the raw file with a .txt extension. Today's date comes
            ' first, then the digits only, in ascending order.
            Assert.Equal({Today.ToShortDateString(), "4805550100", "4805550199"}, IO.File.ReadAllLines(IO.Path.Combine(Folder, "lists", "raw.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub WizardLooksUpTheContactsListedOrNot()
        ' The wizard strips only spaces, dashes, dots and parentheses from a field's number.
        Dim state = List("State.txt", Today.ToShortDateString(), "+14805550101", "+14805550102")
        ' Files1 holds the lists the wizard reads, here a single path.
        Addon.ApplicationSettings.SetSetting(New ApplicationSettings.StringSetting("Files1", ""), state, ApplicationSettings.Location.CurrentUser)
        Using fixture As New HostFixture()
            Dim found As New List(Of String)
            ' rbLookupIn should keep the contacts found in a list and rbLookupOut those not found.
            ' Each pass opens the main window again under the same fixture.
            For Each choice In {"rbLookupIn", "rbLookupOut"}
                Main(fixture, Sub(f)
                                  Dialogs.Find(Of RadioButton)(f, "rbLookup").Checked = True
                                  Dialogs.Run("frmWizard", Sub(w)
                                                               Dialogs.Find(Of RadioButton)(w, choice).Checked = True
                                                               Dialogs.Find(Of RadioButton)(w, "rbApply0").Checked = True
                                                               Dialogs.Find(Of Button)(w, "btnNext").PerformClick()
                                                               ' The last argument makes the run wait until the
                                                               ' close button reads "Close", that is until the scan
                                                               ' has ended, before the action clicks it.
                                                               Dialogs.Run("frmProgressBar", Sub(p) Dialogs.Find(Of Button)(p, "btnClose").PerformClick(),
                                                                           Sub() Dialogs.Find(Of Button)(w, "btnNext").PerformClick(), Function(p) Dialogs.Find(Of Button)(p, "btnClose").Text = "Close")
                                                           End Sub, Sub() Dialogs.Find(Of Button)(f, "btnOK").PerformClick())
                              End Sub)
                ' The wizard's result is read from the host's current contact list after each
                ' pass.
                found.Add(String.Join(",", fixture.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) c.FullName).OrderBy(Function(n) n)))
            Next
            Assert.Equal("Allison Mikola,Chris Huffman", found(0))
            ' The Out pass must drop a contact whose number is listed and keep one whose number is
            ' not.
            Assert.DoesNotContain("Chris Huffman", found(1))
            Assert.Contains("Brian Dunn", found(1))
        End Using
    End Sub

    <Fact>
    Public Sub WizardReadsAnUnsortedListAfterASortedOneAndCountsEachListsNumbersOnce()
        ' The sorted list is left where a number falls outside its range; the unsorted one after it, never.
        Dim lists = {List("State.txt", Today.ToShortDateString(), "+14805550100", "+14805550101", "+9999"),
                     List("Raw.txt", "Raw" & "-Unsorted", "+19995550000", "+14805550102")}
        ' The lists are joined with ";", the sorted one first, so the unsorted one is read after
        ' it.
        Addon.ApplicationSettings.SetSetting(New ApplicationSettings.StringSetting("Files1", ""), String.Join(";", lists), ApplicationSettings.Location.CurrentUser)
        Using fixture As New HostFixture()
            Dim scanned As String = Nothing
            Main(fixture, Sub(f)
                              Dialogs.Find(Of RadioButton)(f, "rbLookup").Checked = True
                              Dialogs.Run("frmWizard", Sub(w)
                                                           Dialogs.Find(Of RadioButton)(w, "rbLookupIn").Checked = True
                                                           Dialogs.Find(Of RadioButton)(w, "rbApply0").Checked = True
                                                           Dialogs.Find(Of Button)(w, "btnNext").PerformClick()
                                                           Dialogs.Run("frmProgressBar", Sub(p)
                                                                                             ' The count label is read before Close is clicked,
                                                                                             ' while the progress window is still open.
                                                                                             scanned = Dialogs.Find(Of Label)(p, "lbCount").Text
                                                                                             Dialogs.Find(Of Button)(p, "btnClose").PerformClick()
                                                                                         End Sub,
                                                                       Sub() Dialogs.Find(Of Button)(w, "btnNext").PerformClick(), Function(p) Dialogs.Find(Of Button)(p, "btnClose").Text = "Close")
                                                       End Sub, Sub() Dialogs.Find(Of Button)(f, "btnOK").PerformClick())
                          End Sub)
            ' One match comes from the sorted list. The other, +14805550102, exists only in the
            ' unsorted list and is reached only because that list is read after the sorted one.
            Assert.Equal("Allison Mikola,Chris Huffman", String.Join(",", fixture.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) c.FullName).OrderBy(Function(n) n)))
            ' Brian's number is read through both lists (3 + 2), Allison's through the sorted one (3).
            Assert.Equal("8 phone numbers scanned", scanned)
        End Using
    End Sub

    <Fact>
    Public Sub IntegratePutsTheCommandOnTheChosenViewsToolbar()
        Using fixture As New HostFixture()
            ' Checking Contact details before OK should place the command on that view's toolbar.
            Main(fixture, Sub(f) Dialogs.Run("FormIntegrate", Sub(i)
                                                                  Dialogs.Find(Of CheckBox)(i, "chkContactDetails").Checked = True
                                                                  Dialogs.Find(Of Button)(i, "btnOK").PerformClick()
                                                              End Sub, Sub() Menu(f, "mnuIntegrate")))
            ' The detail view is shown so that its toolbar exists and can be found.
            fixture.App.ShowDetailView("Contact")
            ' Find with True searches every child control; Single fails unless exactly one toolbar
            ' has that name.
            Dim bar = CType(fixture.App.Controls.Find("Contact Detail Toolbar", True).Single(), DevComponents.DotNetBar.Bar)
            ' Each item's Tag is collected by index as a string, and the add-on's item is
            ' recognised by its tag.
            Assert.Contains("Fenmelix0", Enumerable.Range(0, bar.Items.Count).Select(Function(k) CStr(bar.Items(k).Tag)))
        End Using
    End Sub
End Class
