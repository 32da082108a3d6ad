' 044 AlleVo: settings in the registry, the field picker, layout scanning, the about window and the
' pack's access gate (trial days, nag window, host version); 132: window tracing after logon.
Imports Microsoft.Win32
Imports Fenmelix.AlleVo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ActWinMonitoringTools

''' <summary>
''' Tests in the "Host" collection run one after another rather than in parallel. They depend on
''' this because they share the host application, the registry trial values and the tracing setting.
''' </summary>
<Collection("Host")>
Public Class AlleVoTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. It shows the host
    ''' window and deletes both trial values, so days set by an earlier test never gate this one.
    ''' </summary>
    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        fixture.App.Show()
        TrialUsed(Nothing)
    End Sub

    <Fact>
    Public Sub SettingIsKeptInTheAddonsRegistryKey()
        ' The value is read back through CInt, so it must convert to 1 when tracing is on and to 0
        ' when it is off. Tracing ends off, so later tests start untraced.
        Plugin.SetTracing(True)
        Using key = Registry.CurrentUser.OpenSubKey("Software\Fenmelix\Fenmelix Windows Monitor\Application")
            Assert.Equal(1, CInt(key.GetValue("TracingOn")))
        End Using
        Plugin.SetTracing(False)
        Using key = Registry.CurrentUser.OpenSubKey("Software\Fenmelix\Fenmelix Windows Monitor\Application")
            Assert.Equal(0, CInt(key.GetValue("TracingOn")))
        End Using
    End Sub

    <Fact>
    Public Sub FieldPickerListsTheFieldsOfTheKindAndReturnsThePick()
        Dim picker As New FormFields(Fixture.App, TableType.Contact, FormFields.FieldTypes.Memo, "Select a field", "Memo field:")
        Dim listed As String() = Nothing
        Dim result As DialogResult
        ' The picker is answered from the timer while ShowDialog blocks. The answer records the
        ' listed names, picks index 2, which is Links, and clicks OK, so ShowDialog returns OK.
        Answering(Sub() result = picker.ShowDialog(), New Dictionary(Of String, Action(Of Form)) From {
            {"FormFields", Sub(f)
                               Dim list = Find(Of ListBox)(f, "ListBox1")
                               listed = list.Items.Cast(Of Act.Framework.ComponentModel.DBFieldDescriptor)().Select(Function(x) x.DisplayName).ToArray()
                               Assert.Equal("Memo field:", Find(Of Label)(f, "lbPleaseChoose").Text)
                               list.SelectedIndex = 2
                               Find(Of Button)(f, "btnOK").PerformClick()
                           End Sub}})
        Assert.Equal({"Alert", "Linked Contacts", "Links", "Manager Notes"}, listed)
        Assert.Equal(DialogResult.OK, result)
        Assert.Equal("TBL_CONTACT.CUST_LINKS", picker.ReturnedField.Name)
    End Sub

    <Fact>
    Public Sub FieldComboListsOnlyDropDownFieldsWhenAsked()
        Dim combo As New Fenmelix.ACTExpo.Controls.CboACTFields With {.TypeOfField = TableType.Contact, .ShowDropDownFieldsOnly = True}
        combo.Populate2(Fixture.App)
        Assert.Equal({"ID/Status"}, combo.Items.Cast(Of Object)().Select(Function(i) CStr(CObj(i).DisplayName)).ToArray())
    End Sub

    <Fact>
    Public Sub FieldsAlreadyOnTheLayoutAreNotOffered()
        Dim onLayout = Fixture.App.DetailViews("Contact").PanelDetail.Controls.OfType(Of Act.UI.PickList.NuPicklistControl)().Where(Function(c) c.FieldDescriptor.DisplayName = "Title")
        ' Worked case for the text-but-not-memo kind: Company is offered. Title is left out
        ' because its pick-list control is passed as already on the layout. Links is left out as a
        ' memo field.
        Dim offered = Layouts.ListOfAvailableACTFields(Fixture.App, FormFields.FieldTypes.TextNoMemo, TableType.Contact, New ComponentModel.ComponentCollection(onLayout.ToArray()))
        Assert.Contains("Company", offered.Select(Function(f) f.DisplayName))
        Assert.DoesNotContain("Title", offered.Select(Function(f) f.DisplayName))
        Assert.DoesNotContain("Links", offered.Select(Function(f) f.DisplayName))
    End Sub

    <Fact>
    Public Sub ScanningALayoutTellsItsRecordType()
        For Each kind In {"Contact", "Company", "Group"}
            Dim components = Fixture.App.DetailViews(kind).PanelDetail.Controls.Cast(Of ComponentModel.IComponent)().ToArray()
            ' Each view's controls must scan to that view's table, compared by the enum name. A
            ' lone plain Label scans to Other.
            Assert.Equal(kind, Layouts.IdentifyTypeOfLayoutThroughScanning(New ComponentModel.ComponentCollection(components)).ToString())
        Next
        Assert.Equal(TableType.Other, Layouts.IdentifyTypeOfLayoutThroughScanning(New ComponentModel.ComponentCollection({New Label()})))
    End Sub

    <Fact>
    Public Sub AboutCommandOfAPackControlShowsTheRegistrationWindow()
        Dim title As String = Nothing, user As String = Nothing
        ' Invoke calls the Tab control's private Register handler with a null sender and empty
        ' args, as its menu item does. The answer reads the registration window's fields before it
        ' is closed.
        Dim opened = Answering(Sub() Invoke(Fixture.LayoutControl("Fenmelix.GeneralPack.Tab.Component.Tab"), "Register"), New Dictionary(Of String, Action(Of Form)) From {
            {"FormAboutReg", Sub(f)
                                 title = Find(Of Label)(f, "lblAddonTitle").Text
                                 user = Find(Of TextBox)(f, "txtUsername").Text
                             End Sub}})
        Assert.Equal({"FormAboutReg"}, opened)
        Assert.Equal("Advanced Layout Tools", title)
        Assert.Equal("Chris Huffman", user)
    End Sub

    ''' <summary>Clicks the help icon and answers the trial window that asks; True if the note opened or closed.</summary>
    Private Function HelpClickToggles(ByVal answer As Action(Of Form), ByRef asked As Boolean) As Boolean
        ' HelpPanel is read late-bound before the click, so the result compares the note's
        ' visibility across one click. A Nothing answer suits only cases where no trial window
        ' opens, since Answering would call it.
        Dim button = Fixture.LayoutControl("Fenmelix.GeneralPack.HelpButton.Component.HelpButton")
        Dim note As Control = CObj(button).HelpPanel
        Dim before = note.Visible
        asked = Answering(Sub() Click(button), New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", answer}}).Contains("FormTrial")
        Return note.Visible <> before
    End Function

    <Fact>
    Public Sub TrialPassesSilentlyUntilItsLastThreeDaysThenAsksAndOnceOverRefuses()
        Dim asked As Boolean
        Fixture.App.ShowDetailView("Contact")
        Try
            ' At 17 days no window appears and the note toggles. At 18 the trial window asks, and
            ' btnTry lets the click through. At 22 btnTry is disabled, the window is closed and
            ' the note stays as it was.
            TrialUsed(17)
            Assert.True(HelpClickToggles(Nothing, asked))
            Assert.False(asked)
            TrialUsed(18)
            Assert.True(HelpClickToggles(Sub(f) Find(Of Button)(f, "btnTry").PerformClick(), asked))
            Assert.True(asked)
            TrialUsed(22)
            Assert.False(HelpClickToggles(Sub(f) Assert.False(Find(Of Button)(f, "btnTry").Enabled), asked))
            Assert.True(asked)
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub AnAddonRunsOnTheHostVersionItNamesAndLaterOnes()
        ' The running host reports version 22. Each older version value passes the add-on's
        ' default-property check, with the version name as the failure message.
        Assert.Equal(22, CInt(GetCurrentVersionOfACT(Fixture.App)))
        For Each v In {FenmelixAddon.ActVersion.v14, FenmelixAddon.ActVersion.v145, FenmelixAddon.ActVersion.Act20XX}
            Dim addon As New FenmelixAddon("Pack", 1, "Part", v, Nothing, "")
            Assert.True(addon(Fixture.App), v.ToString())
        Next
        ' A version value the host does not reach is refused. Its registration check then shows
        ' one message box instead of the trial window and returns False.
        Dim later As New FenmelixAddon("Pack", 1, "Part", FenmelixAddon.ActVersion.Act2023, Nothing, "")
        Assert.False(later(Fixture.App))
        later.InitializeRegistration()
        Dim cleared = True
        Dim opened = Answering(Sub() cleared = later.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days())
        Assert.False(cleared)
        Assert.Equal({"MessageBoxForm"}, opened)
    End Sub
End Class

<Collection("Host")>
Public Class WinMonitoringToolsTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
    End Sub

    ''' <summary>Logs on again, opens the window and returns the log of that session once the window is seen.</summary>
    Private Function TraceOfAWindowOpenedAfterLogon(ByVal tracing As Boolean, ByVal window As Form) As String
        ' Tracing is set before the new logon, and the window is shown only after it, so the trace
        ' reflects the setting in force for that session.
        Plugin.SetTracing(tracing)
        Fixture.App.LogOff()
        Fixture.App.LogOn(IO.Path.Combine(HostFixture.Folder, "ActDemo.pad"), "Chris Huffman", "")
        window.Show()
        ' The private shared Log field is read by reflection to learn which file the trace goes
        ' to.
        Dim log = CType(GetType(Plugin).GetField("Log", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Fenmelix.ACTExpo.Files.TraceLog)
        Dim text = ""
        ' Polls for up to three seconds. DoEvents lets the window's messages run, and ReadWrite
        ' sharing lets the file be read while another handle writes it.
        Dim until = Now.AddSeconds(3)
        While Now < until AndAlso Not text.Contains("Window opened")
            Application.DoEvents()
            Using reader As New IO.StreamReader(New IO.FileStream(log.FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
                text = reader.ReadToEnd()
            End Using
        End While
        Return text
    End Function

    <Fact>
    Public Sub WithTracingOnWindowsOpenedAfterLogonAreTracedOtherwiseNot()
        Try
            Using traced As New Form(), other As New Form()
                ' A plain untitled Form is traced as Unknown with its type name in parentheses.
                ' Each call gets its own form because the first one is already shown.
                Assert.Contains("Window opened: Unknown (System.Windows.Forms.Form)", TraceOfAWindowOpenedAfterLogon(True, traced))
                Assert.DoesNotContain("Window opened:", TraceOfAWindowOpenedAfterLogon(False, other))
            End Using
        Finally
            ' Tracing is turned off even when an assert fails.
            Plugin.SetTracing(False)
        End Try
    End Sub
End Class
