' 075 CurrentLocalTimeIndicator: the record's local time, its time zone looked up in TimeZones.txt by the
' values of its reference fields (country, then state or Default); Add links a zone, Settings lists the
' links; the designer picks the reference fields.
Imports ActHost
Imports Microsoft.Win32

<Collection("Host")>
Public Class CurrentLocalTimeIndicatorTests
    Implements IClassFixture(Of HostFixture), IDisposable

    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' A folder of its own under the temp path, named with a new GUID; the constructor fills it and
    ''' Dispose deletes it.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "clt-" & Guid.NewGuid().ToString("N"))

    ''' <summary>The pack's trial (code 810) as if it began that many days ago; Nothing starts it anew.</summary>
    Private Shared Sub TrialUsed(ByVal days As Integer?)
        ' Every value name and value is encrypted the way the pack reads them.
        Dim crypt = Function(t As String) Fenmelix.ACTExpo.Crypto.EncryptString(t)
        ' Using closes both registry keys when the block ends.
        Using first = Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"),
              last = Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\")
            If days Is Nothing Then
                first.DeleteValue(crypt("FirstRun810"), False) : last.DeleteValue(crypt("LastRun810"), False)
            Else
                first.SetValue(crypt("FirstRun810"), crypt(Now.AddDays(-days.Value).ToString()))
                last.SetValue(crypt("LastRun810"), crypt(Now.ToString()))
            End If
        End Using
    End Sub

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ContactAgeAsksForItsDateField(fixture)
        TrialUsed(Nothing)
        IO.Directory.CreateDirectory(Folder)
        ' One section per country; each key is a state value or Default, and each value is a zone
        ' id. Contact 0 (United States, Arizona) maps to Phoenix, contact 2 (United Kingdom) falls
        ' back to its Default, and contact 1 (Canada, Ontario) is not listed.
        IO.File.WriteAllText(IO.Path.Combine(Folder, "TimeZones.txt"), "[United States]" & vbLf & "Arizona=America/Phoenix" & vbLf & "Default=America/New_York" & vbLf & "[United Kingdom]" & vbLf & "Default=Asia/Tokyo" & vbLf)
        ' The indicator is pointed at this folder, so it reads the TimeZones.txt just written.
        CObj(Indicator).DataFolder = Folder
        ' The add-on's registration is made at the first connection, with that launcher: started anew here.
        CObj(Indicator.GetType().Assembly.GetType("Fenmelix.CurrentLocalTimeIndicator.modAddon").GetField("ThisAddon").GetValue(Nothing)).Registration = Nothing
        Connect()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive delete removes TimeZones.txt and anything the test wrote into the folder.
        IO.Directory.Delete(Folder, True)
    End Sub

    Private ReadOnly Property Indicator As TextBox
        Get
            Return CType(Fixture.LayoutControl("Fenmelix.CurrentLocalTimeIndicator.Component.CurrentLocalTimeIndicator"), TextBox)
        End Get
    End Property

    ''' <summary>The contact layout connects again (as when the view loads) and shows the contact.</summary>
    Private Sub Connect(Optional ByVal index As Integer = 0)
        Dim state = Fixture.App.ApplicationState
        ' The contact list is connected again before the contact is switched away and back, so the
        ' indicator is set up and then reads the record.
        Fixture.App.DetailViews("Contact").ListComponent.Connect(state.CurrentContactList)
        state.CurrentContact = state.CurrentContactList((index + 1) Mod 3)
        state.CurrentContact = state.CurrentContactList(index)
    End Sub

    ''' <summary>The time shown for a zone: the hours and minutes between it and this machine's, with the
    ''' day of the week when it is another day there.</summary>
    Private Shared Function TimeIn(ByVal zone As String) As String
        ' The zone's offset minus the local offset, both taken now, is added to the local time.
        ' With local at UTC+1 and the zone at UTC-7, that is -8 hours.
        Dim t = Now.Add(TimeZoneInfo.FindSystemTimeZoneById(zone).GetUtcOffset(Now) - TimeZoneInfo.Local.GetUtcOffset(Now))
        ' The weekday is prefixed only when the date there differs. For example, 23:30 on Monday
        ' locally with a zone 2 hours ahead gives "Tuesday-" followed by the short time.
        Return If(t.Day <> Now.Day, t.DayOfWeek.ToString() & "-", "") & Format(t, "Short Time")
    End Function

    Private Function Menu(ByVal name As String) As MenuItem
        ' The menu items are non-public instance properties of the indicator, so they are read by
        ' reflection.
        Return CType(Indicator.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Indicator), MenuItem)
    End Function

    <Fact>
    Public Sub ShowsTheTimeOfTheZoneOfTheCountryAndStateElseTheCountrysDefault()
        Connect(0)
        Assert.Equal(TimeIn("America/Phoenix"), Indicator.Text)
        Connect(2)
        Assert.Equal(TimeIn("Asia/Tokyo"), Indicator.Text)
        Connect(1)
        ' Canada/Ontario has no entry, so the indicator shows "Unknown".
        Assert.Equal("Unknown", Indicator.Text)
        ' A zone half an hour off the whole hours keeps its minutes.
        IO.File.AppendAllText(IO.Path.Combine(Folder, "TimeZones.txt"), "[Canada]" & vbLf & "Ontario=Asia/Kolkata" & vbLf)
        Connect(1)
        Assert.Equal(TimeIn("Asia/Kolkata"), Indicator.Text)
    End Sub

    <Fact>
    Public Sub ChangeOfAReferenceFieldThroughTheFieldMonitorShowsTheNewZonesTime()
        Connect(0)
        Dim state = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.BUSINESS_STATE", True)
        Dim chris = Fixture.App.ApplicationState.CurrentContactList(0)
        Try
            ' Through the field monitor the state becomes Texas, which is not under United States,
            ' so the country's Default zone applies.
            Fenmelix.ActMonitoring.CurrentRecordManager.Values.SetFieldValue(state, "Texas", False, False)
            Assert.Equal(TimeIn("America/New_York"), Indicator.Text)
        Finally
            ' The stored state is put back on the record so later tests see Arizona again.
            state.SetValue(chris, "Arizona")
        End Try
    End Sub

    <Fact>
    Public Sub AReferenceFieldChangeIsHandledOnceHoweverOftenTheLayoutConnects()
        Dim state = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.BUSINESS_STATE", True)
        Dim chris = Fixture.App.ApplicationState.CurrentContactList(0)
        Try
            ' Once the trial is over, each handling of the change asks to register.
            TrialUsed(22)
            ' Connecting twice must not handle the change twice: each handling would open a
            ' register window, and Assert.Single requires exactly one.
            Connect(0) : Connect(0)
            Assert.Single(Answer(Sub() Fenmelix.ActMonitoring.CurrentRecordManager.Values.SetFieldValue(state, "Texas", False, False)))
        Finally
            TrialUsed(Nothing)
            state.SetValue(chris, "Arizona")
        End Try
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverItAsksToRegisterAndAClickShowsAbout()
        Try
            TrialUsed(22)
            Connect(0)
            Assert.Equal("Click to register", Indicator.Text)
            ' In the expired trial, a mouse-down on the time opens the registration About window.
            Assert.Equal({"FormAboutReg"}, Answer(Sub() GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Indicator, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})))
        Finally
            TrialUsed(Nothing)
        End Try
        ' Once the trial is reset, reconnecting brings the time back.
        Connect(0)
        Assert.Equal(TimeIn("America/Phoenix"), Indicator.Text)
    End Sub

    <Fact>
    Public Sub AddLinksTheUnknownRecordsValuesToTheChosenZone()
        Connect(1)
        Dim offered As String = Nothing, state As String = Nothing
        ' The Add window opens filled with the unknown record's own values; the test picks Tokyo
        ' and presses OK.
        Assert.Equal({"frmAddTimeZone"}, Answer(Sub() Menu("mnuAdd").PerformClick(), [When]("frmAddTimeZone", Sub(f)
                                                                                                                  offered = CType(f.Controls.Find("cboFirstField", True)(0), ComboBox).Text
                                                                                                                  state = CType(f.Controls.Find("txtFreeText", True)(0), TextBox).Text
                                                                                                                  Dim zones = CType(f.Controls.Find("cboTimeZone", True)(0), ComboBox)
                                                                                                                  zones.SelectedItem = zones.Items.Cast(Of TimeZoneInfo)().Single(Function(z) z.Id = "Asia/Tokyo")
                                                                                                                  CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                                                                              End Sub)))
        Assert.Equal("Canada", offered)
        Assert.Equal("Ontario", state)
        Assert.Equal(TimeIn("Asia/Tokyo"), Indicator.Text)
        ' The new link is written to TimeZones.txt under a section for the country.
        Assert.Contains("[Canada]", IO.File.ReadAllText(IO.Path.Combine(Folder, "TimeZones.txt")))
    End Sub

    <Fact>
    Public Sub AddRefusesToCloseWithoutAZone()
        Connect(1)
        Dim stayed As Boolean
        ' The click is queued with BeginInvoke, so it runs in the form's own message loop; Visible
        ' then shows whether OK closed the form, and f.Close ends it.
        Dim seen = Answer(Sub() Menu("mnuAdd").PerformClick(), [When]("frmAddTimeZone", Sub(f) f.BeginInvoke(Sub()
                                                                                                                   CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                                                                                   stayed = f.Visible
                                                                                                                   f.Close()
                                                                                                               End Sub)))
        ' Pressing OK with no zone chosen brings up a message box instead of closing.
        Assert.Equal({"frmAddTimeZone", "MessageBoxForm"}, seen)
        Assert.True(stayed)
        ' Nothing was linked, so the record still shows "Unknown".
        Assert.Equal("Unknown", Indicator.Text)
    End Sub

    <Fact>
    Public Sub ClickOpensTheSettingsListingTheLinksSortedDeleteRemovesOne()
        Connect(0)
        Dim rows As String() = Nothing, after As String() = Nothing
        ' The menu's Settings ask the add-on's access (in trial, the trial window first); a click on the time opens them.
        Assert.Equal({"FormTrial", "frmSettings"}, Answer(Sub() Menu("mnuSettings").PerformClick(), [When]("FormTrial", Sub(f) CType(f.Controls.Find("btnTry", True)(0), Button).PerformClick()), [When]("frmSettings", Sub(f) f.Close())))
        Assert.Equal({"frmSettings"}, Answer(Sub() GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Indicator, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)}), [When]("frmSettings", Sub(f)
                                                                                                                 Dim list = CType(f.Controls.Find("lvTimeZones", True)(0), ListView)
                                                                                                                 ' Each row is read as "country/state" from the item
                                                                                                                 ' text and its first subitem.
                                                                                                                 rows = list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "/" & i.SubItems(1).Text).ToArray()
                                                                                                                 list.Items(0).Selected = True
                                                                                                                 CType(f.Controls.Find("btnDelete", True)(0), Button).PerformClick()
                                                                                                                 after = list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "/" & i.SubItems(1).Text).ToArray()
                                                                                                                 f.Close()
                                                                                                             End Sub)))
        ' The rows come sorted by country, then by state.
        Assert.Equal({"United Kingdom/Default", "United States/Arizona", "United States/Default"}, rows)
        ' Deleting the first row removes United Kingdom/Default.
        Assert.Equal({"United States/Arizona", "United States/Default"}, after)
        Connect(2)
        ' With its only link gone, the United Kingdom contact now shows "Unknown", so the deletion
        ' reached the file.
        Assert.Equal("Unknown", Indicator.Text)
    End Sub

    <Fact>
    Public Sub DesignerOnAContactLayoutPicksTheReferenceFields()
        ' A designer on the contact view is created directly and disposed in Finally.
        Dim d = New LayoutDesigner(Indicator.GetType(), Fixture.App.DetailViews("Contact"))
        Try
            Dim first As String = Nothing
            Assert.Equal({"frmSelectRefFields"}, Answer(Sub() d.RunVerb("Select Reference Fields..."), [When]("frmSelectRefFields", Sub(f)
                                                                                                                                         Dim c1 = CType(f.Controls.Find("cboField1", True)(0), ComboBox), c2 = CType(f.Controls.Find("cboField2", True)(0), ComboBox)
                                                                                                                                         ' The first combo starts on Country; the second is
                                                                                                                                         ' set to Title.
                                                                                                                                         first = c1.Text
                                                                                                                                         c2.SelectedItem = c2.Items.Cast(Of Object)().Single(Function(x) x.ToString() = "Title")
                                                                                                                                         CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                                                                                                     End Sub)))
            Assert.Equal("Country", first)
            ' The choices are kept as TBL_CONTACT column names, and an unchosen third field is
            ' kept as empty text.
            Assert.Equal("TBL_CONTACT.BUSINESS_COUNTRYNAME", CObj(d.Control).FirstReferenceFieldName)
            Assert.Equal("TBL_CONTACT.JOBTITLE", CObj(d.Control).SecondReferenceFieldName)
            Assert.Equal("", CObj(d.Control).ThirdReferenceFieldName)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub
End Class
