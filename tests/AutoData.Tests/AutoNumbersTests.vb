' 094 AutoNumbers: autonumbers of a table (syntax of date parts, text functions, record fields and the
' next number) kept for the database, added and deleted from the main window's list, numbering the
' current record, every record of the current lookup or each new record (AutoRun), writes through the
' monitor or classic; trial.
Imports Fenmelix.ACTExpo
Imports AN = Fenmelix.AutoNumbers
Imports Answers = System.Collections.Generic.Dictionary(Of String, System.Action(Of System.Windows.Forms.Form))

''' <summary>
''' This host is shared with AutoNumbersButtonTests, which also uses Code, IniFile and Add from
''' here.
''' </summary>
<Collection("AutoData")>
Public Class AutoNumbersTests
    Implements IDisposable

    ''' <summary>
    ''' The product code under which TrialUsed writes or deletes this add-on's trial stamps.
    ''' </summary>
    Public Const Code As Integer = 154
    Private Const Urn As String = "act-ui://com.act/application/menu/tools/AutoNumbers"
    Private ReadOnly F As AutoDataHost

    ''' <summary>
    ''' The current list is set to all contacts with its first as the current contact, so the record
    ''' a button numbers is list entry 0 and the lookup test numbers records in list order.
    ''' </summary>
    Public Sub New(ByVal fixture As AutoDataHost)
        F = fixture
        F.App.ShowDetailView("Contact")
        F.App.ApplicationState.SetCurrentContactList(F.App.ActFramework.Contacts.GetContacts(Nothing), Nothing)
        F.App.ApplicationState.CurrentContact = F.App.ApplicationState.CurrentContactList(0)
        AutoDataHost.TrialUsed(Code, Nothing)
        IO.File.Delete(IniFile)
        ClearIDs()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ClearIDs()
        AutoDataHost.TrialUsed(Code, Nothing)
    End Sub

    ''' <summary>
    ''' Holds the saved autonumbers, each as a "[Contact:name]" section with its NextNumber, plus an
    ''' optional [Contact] section with AutoRun.
    ''' </summary>
    Public Shared ReadOnly Property IniFile As String
        Get
            Return AN.Plugin.ThisAddon.DataFolder.Replace("\", "/") & "/ActDemo.ini"
        End Get
    End Property

    ''' <summary>
    ''' Every contact's Record ID is emptied directly, then the current record's box too, so Value
    ''' also reads it as empty.
    ''' </summary>
    Private Sub ClearIDs()
        For Each c In F.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Object)()
            F.Field("CUST_RECORD_ID").SetValue(c, Nothing)
        Next
        F.Type("CUST_RECORD_ID", "")
    End Sub

    ''' <summary>Adds a contact autonumber of Record ID (or another field) through its editor.</summary>
    Public Shared Sub Add(ByVal name As String, ByVal syntax As String, ByVal digits As Integer, Optional ByVal overwrite As Boolean = False, Optional ByVal field As String = "Record ID")
        ' The editor is shown directly, not through the main window; Fill answers it when it
        ' appears.
        ModalWindows.Answer(Sub()
                                Using e As New AN.frmAutoNumbersEdit(Nothing, ACTFunctions.TableType.Contact)
                                    e.ShowDialog()
                                End Using
                            End Sub, New Answers From {{"frmAutoNumbersEdit", Sub(e) Fill(e, name, syntax, digits, overwrite, field)}})
    End Sub

    Private Shared Sub Fill(ByVal e As Form, ByVal name As String, ByVal syntax As String, ByVal digits As Integer, ByVal overwrite As Boolean, Optional ByVal target As String = "Record ID")
        ModalWindows.Find(Of TextBox)(e, "txtName").Text = name
        Dim field = ModalWindows.Find(Of ComboBox)(e, "cboField")
        ' The target is matched late-bound by DisplayName; First throws if no field shows that
        ' name.
        field.SelectedItem = field.Items.Cast(Of Object)().First(Function(i) i.DisplayName = target)
        ModalWindows.Find(Of TextBox)(e, "txtSyntax").Text = syntax
        ' Digits pads the number: with 3, number 1 becomes "001"; with 0 it is left as is.
        ModalWindows.Find(Of NumericUpDown)(e, "numDigits").Value = digits
        ModalWindows.Find(Of CheckBox)(e, "chkOverwrite").Checked = overwrite
        ModalWindows.Find(Of Button)(e, "btnOK").PerformClick()
    End Sub

    ''' <summary>Opens the main window through the add-on's command and acts in it.</summary>
    Private Function MainWindow(ByVal act As Action(Of Form), Optional ByVal more As Answers = Nothing) As List(Of String)
        ' A missing dictionary becomes a new one; the main window's answer is then written into
        ' whichever one is used, replacing any frmMain entry the caller gave.
        more = If(more, New Answers)
        more("frmMain") = act
        Return ModalWindows.Answer(Sub() F.App.RunCommand(Urn), more)
    End Function

    <Fact>
    Public Sub TheCommandAddsAnAutonumberThatNumbersTheCurrentRecord()
        Dim shown = MainWindow(Sub(m)
                                   ModalWindows.Find(Of Button)(m, "btnList").PerformClick()
                                   Assert.Equal({"Customer"}, ModalWindows.Find(Of ListBox)(m, "lstAutonumbers").Items.Cast(Of AN.Autonumber)().Select(Function(a) a.Name))
                                   ModalWindows.Find(Of Button)(m, "btnRecord").PerformClick()
                               End Sub, New Answers From {
            {"frmAutoNumbersList", Sub(l)
                                       ModalWindows.Find(Of Button)(l, "btnAdd").PerformClick()
                                       ModalWindows.Find(Of Button)(l, "btnClose").PerformClick()
                                   End Sub},
            {"frmAutoNumbersEdit", Sub(e) Fill(e, "Customer", "C-[NextNumber]", 3, False)}})
        ' The trial window opens before the main window, and adding an autonumber ends with a
        ' message about closing the program.
        Assert.Equal({"FormTrial", "frmMain", "frmAutoNumbersList", "frmAutoNumbersEdit", "MessageBoxForm|You need to close ACT! for the changes to take effect."}, shown)
        Assert.Equal("C-001", F.Value("CUST_RECORD_ID"))
        ' Numbering with 1 stores 2 as the next number.
        Assert.Contains("NextNumber=2", IO.File.ReadAllText(IniFile))
    End Sub

    ''' <summary>Numbers new contacts (AutoRun in the INI file's [Contact]), logging on again as the setting is read at logon.</summary>
    Private Sub NumberNewContacts()
        ' The leading vbLf starts the section on its own line even if the file does not end with
        ' one, and appending keeps the sections Add wrote.
        IO.File.AppendAllText(IniFile, vbLf & "[Contact]" & vbLf & "AutoRun=1" & vbLf)
        F.App.LogOff()
        F.App.LogOn(IO.Path.Combine(HostFixture.Folder, "ActDemo.pad"), "Chris Huffman", "")
        F.App.ShowDetailView("Contact")
    End Sub

    Private Function NewContact() As Act.Framework.Contacts.Contact
        ' The new-contact command makes the created record current, so it is read from
        ' ApplicationState.
        ModalWindows.Answer(Sub() F.App.RunCommand("act-ui://com.act/application/menu/contacts/newcontact"))
        Return F.App.ApplicationState.CurrentContact
    End Function

    <Fact>
    Public Sub ANewContactGetsTheNextNumber()
        Add("Customer", "C-[NextNumber]", 3)
        NumberNewContacts()
        Dim created = NewContact()
        Assert.Equal(created.ID, F.App.ApplicationState.CurrentContactList.Last().ID)
        Assert.Equal("C-001", F.Field("CUST_RECORD_ID").GetValue(created))
        Assert.Contains("NextNumber=2", IO.File.ReadAllText(IniFile))
    End Sub

    <Fact>
    Public Sub AFilledFieldIsKeptUnlessTheAutonumberOverwrites()
        Add("Keep", "K[NextNumber]", 0)
        Add("Over", "O[NextNumber]", 0, True)
        F.Type("CUST_RECORD_ID", "mine")
        Dim button As New AN.clsButton
        ' "Keep" does not overwrite and the field holds "mine", so no window appears and nothing
        ' is written.
        Assert.Empty(ModalWindows.Answer(Sub() button.Clicked("Keep", ACTFunctions.TableType.Contact)))
        Assert.Equal("mine", F.Value("CUST_RECORD_ID"))
        button.Clicked("Over", ACTFunctions.TableType.Contact)
        ' "Over" replaces the field each time: first click O1, second O2.
        button.Clicked("Over", ACTFunctions.TableType.Contact)
        Assert.Equal("O2", F.Value("CUST_RECORD_ID"))
        ' The autonumber that wrote nothing kept its counter.
        Dim text = IO.File.ReadAllText(IniFile).ToLower()
        ' Starting one character past "[contact:keep]" skips its own bracket, so the next
        ' "[contact:" found is the following section's header, which ends the slice holding only
        ' Keep's settings.
        Dim keep = text.Substring(text.IndexOf("[contact:keep]") + 1)
        Assert.Contains("nextnumber=1", keep.Substring(0, keep.IndexOf("[contact:")))
    End Sub

    <Fact>
    Public Sub EveryRecordOfTheCurrentLookupIsNumberedInTurnSkippingFilledOnes()
        Add("Lookup", "L[NextNumber]", 2)
        Dim contacts = F.App.ApplicationState.CurrentContactList.Cast(Of Object)().ToList()
        ' The second record is filled beforehand so the lookup must skip it.
        F.Field("CUST_RECORD_ID").SetValue(contacts(1), "taken")
        MainWindow(Sub(m) ModalWindows.Find(Of Button)(m, "btnLookup").PerformClick(), New Answers From {
            {"frmProgressBar", Sub(p)
                                   ' The progress window's button reads "Close" once numbering is
                                   ' done; it is polled for up to 10 seconds while events are
                                   ' pumped, then clicked.
                                   Dim close = ModalWindows.Find(Of Button)(p, "btnClose")
                                   Dim until = Now.AddSeconds(10)
                                   Do Until close.Text = "Close" OrElse Now > until
                                       AutoDataHost.Pump(50)
                                   Loop
                                   close.PerformClick()
                               End Sub}})
        Dim expected = New List(Of String) From {"L01", "taken"}
        ' For N contacts Range(2, N-2) gives 2 to N-1, so the expectation is L01, taken, L02 … as
        ' the skipped record uses up no number: with 4 contacts, L01, taken, L02, L03.
        expected.AddRange(Enumerable.Range(2, contacts.Count - 2).Select(Function(i) "L" & i.ToString("00")))
        Assert.Equal(expected, contacts.Select(Function(c) CStr(F.Field("CUST_RECORD_ID").GetValue(c))))
        ' The current contact is list entry 0, so its box shows L01.
        Assert.Equal("L01", F.Value("CUST_RECORD_ID"))
    End Sub

    <Fact>
    Public Sub TheSyntaxTakesDatePartsTextFunctionsRecordFieldsAndThePaddedNumber()
        ' Calling an autonumber with a record and the host returns its text for that record.
        Dim value = Function(syntax As String, number As Integer, digits As Integer) New AN.Autonumber With {.Syntax = syntax, .NextNumber = number, .Digits = digits}(F.App.ApplicationState.CurrentContact, F.App)
        ' Month is padded to two digits and 7 with 4 digits gives 0007.
        Assert.Equal(Now.Year & "/" & Now.Month.ToString("00") & "-0007", value("[Year]/[Month]-[NextNumber]", 7, 4))
        ' Arguments are separated by ';' and positions count from 1: Mid of "12345" from 2 for 3
        ' gives "234".
        Assert.Equal("234", value("Mid([NextNumber];2;3)", 12345, 0))
        ' ABC rather than "AB " shows the space in "AB CD" is not counted, while plain text
        ' elsewhere keeps its spaces.
        Assert.Equal("ABCyz", value("Left(AB CD;3)Right(wxyz;2)", 1, 0))
        ' In the expected text, ^ and ~ come out as ( and ).
        Assert.Equal("ABC(1)", value("Ucase(abc)^1~", 1, 0))
        Assert.Equal("JS", value("Initials(john smith)", 1, 0))
        ' An unknown field gives empty text and the rest is kept.
        Assert.Equal("X", value("[Nope]X", 1, 0))
        ' "Right" not followed by a parenthesis stays plain text.
        Assert.Equal("7 to the Right", value("[NextNumber] to the Right", 7, 0))
        Assert.Equal(F.Value("LASTNAME") & "-5", value("[TBL_CONTACT.LASTNAME]-[NextNumber]", 5, 0))
        Assert.Equal(F.App.ApplicationState.CurrentContact.ID.ToString(), value("InternalRecordID()", 1, 0))
    End Sub

    <Fact>
    Public Sub TroubleshootingSwitchesToClassicWritesWhichStillNumberTheRecord()
        Add("Classic", "[NextNumber]", 0)
        ' The setting is read with True as its default, meaning writes through the monitor.
        Dim isMonitor = Function() CBool(AN.Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(New ApplicationSettings.BooleanSetting("UpdateThroughMonitor", True)))
        Try
            MainWindow(Sub(m)
                           ModalWindows.Find(Of Button)(m, "btnTroubleshooting").PerformClick()
                           ModalWindows.Find(Of Button)(m, "btnRecord").PerformClick()
                       End Sub, New Answers From {
                {"frmTroubleshooting", Sub(t)
                                           ModalWindows.Find(Of RadioButton)(t, "rbClassic").Checked = True
                                           ModalWindows.Find(Of Button)(t, "btnOK").PerformClick()
                                       End Sub}})
            Assert.False(isMonitor())
            Assert.Equal("1", F.Value("CUST_RECORD_ID"))
        Finally
            ' Monitor writes are restored for the later tests even if an assertion fails.
            AN.Plugin.ThisAddon.ApplicationSettings.SetSetting(New ApplicationSettings.BooleanSetting("UpdateThroughMonitor", True), True)
        End Try
    End Sub

    <Fact>
    Public Sub AClassicWriteOfANumberToAnEmptyBoxShowsNoError()
        Add("Age", "[NextNumber]", 0, False, "Age")
        ' False switches to classic writes for this test.
        AN.Plugin.ThisAddon.ApplicationSettings.SetSetting(New ApplicationSettings.BooleanSetting("UpdateThroughMonitor", True), False)
        Try
            ' An empty list means no error box appeared.
            Assert.Empty(ModalWindows.Answer(Sub() Call New AN.clsButton().Clicked("Age", ACTFunctions.TableType.Contact)))
            Assert.Equal("1", F.Value("AGE"))
        Finally
            AN.Plugin.ThisAddon.ApplicationSettings.SetSetting(New ApplicationSettings.BooleanSetting("UpdateThroughMonitor", True), True)
            ' Age is cleared both in the record and in its box so no number remains for later
            ' tests.
            F.Field("AGE").SetValue(F.App.ApplicationState.CurrentContact, Nothing)
            F.Type("AGE", "")
        End Try
    End Sub

    <Fact>
    Public Sub AnAutonumberDeletedFromTheListIsGoneAfterItsConfirmation()
        Add("First", "[NextNumber]", 0)
        Add("Second", "[NextNumber]", 0)
        Dim listed As String() = Nothing
        Dim shown = MainWindow(Sub(m) ModalWindows.Find(Of Button)(m, "btnList").PerformClick(), New Answers From {
            {"frmAutoNumbersList", Sub(l)
                                       Dim list = ModalWindows.Find(Of ListBox)(l, "lstAutoNumbers")
                                       ' Index 0 is "First", the name the confirmation must quote.
                                       list.SelectedIndex = 0
                                       ModalWindows.Find(Of Button)(l, "btnDelete").PerformClick()
                                       listed = list.Items.Cast(Of AN.Autonumber)().Select(Function(a) a.Name).ToArray()
                                   End Sub},
            {"MessageBoxForm", Sub(b) b.DialogResult = DialogResult.Yes}})
        Assert.Contains("MessageBoxForm|Are you sure you want to delete 'First'?", shown)
        Assert.Equal({"Second"}, listed)
        ' The deletion must also remove the autonumber's section from the INI file.
        Assert.DoesNotContain("[Contact:First]", IO.File.ReadAllText(IniFile))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverNeitherTheWindowNorTheButtonNorANewRecordRuns()
        Add("Late", "[NextNumber]", 0)
        NumberNewContacts()
        ' A trial begun 22 days ago is expected to have run out.
        AutoDataHost.TrialUsed(Code, 22)
        ' Once the trial is over, only the trial window appears and the main window does not open.
        Assert.Equal({"FormTrial"}, ModalWindows.Answer(Sub() F.App.RunCommand(Urn)))
        Call New AN.clsButton().Clicked("Late", ACTFunctions.TableType.Contact)
        Assert.Equal("", F.Value("CUST_RECORD_ID"))
        ' AutoRun is on, yet the new record's Record ID stays unset.
        Assert.Null(F.Field("CUST_RECORD_ID").GetValue(NewContact()))
    End Sub

    <Fact>
    Public Sub AnAutonumberRenamedInTheListReplacesItsOldEntry()
        Add("Old", "[NextNumber]", 0)
        Dim listed As String() = Nothing
        MainWindow(Sub(m) ModalWindows.Find(Of Button)(m, "btnList").PerformClick(), New Answers From {
            {"frmAutoNumbersList", Sub(l)
                                       ' Edit opens "Old", the only entry, which the answer below
                                       ' checks before renaming it.
                                       ModalWindows.Find(Of Button)(l, "btnEdit").PerformClick()
                                       listed = ModalWindows.Find(Of ListBox)(l, "lstAutoNumbers").Items.Cast(Of AN.Autonumber)().Select(Function(a) a.Name & "=" & a.Syntax).ToArray()
                                   End Sub},
            {"frmAutoNumbersEdit", Sub(e)
                                       Assert.Equal("Old", ModalWindows.Find(Of TextBox)(e, "txtName").Text)
                                       Fill(e, "New", "N[NextNumber]", 0, False)
                                   End Sub}})
        ' The renamed entry replaces the old one rather than being added beside it.
        Assert.Equal({"New=N[NextNumber]"}, listed)
    End Sub
End Class
