' 059 AdvActivityColorCoding: the host's schedule-activity window takes the colour of the scheme (by
' type, priority or scheduled-for user) and follows changes of type; the main window switches the
' colouring on or off, picks the scheme and edits its colours, recolours the activities already
' there; the preferences are kept.

''' <summary>The launcher with the add-on's data folder set before logon (the default one, in the
''' machine's shared application data, is not writable here), its colour file not there yet.</summary>
Public Class ColorCodingHost
    Inherits HostFixture

    Public Shared ReadOnly DataFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "acc-tests")

    Shared Sub New()
        IO.Directory.CreateDirectory(DataFolder)
        IO.File.Delete(IO.Path.Combine(DataFolder, "ActDemo.ini"))
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Fenmelix\Advanced Activity ColorCoding\Application", "DataPath", DataFolder)
    End Sub
End Class

<Collection("Host")>
Public Class ActivityColorCodingTests
    Implements IClassFixture(Of ColorCodingHost)

    Private Const PluginType As String = "Fenmelix.AdvActivityColorCoding.Plugin"
    Private Shared ReadOnly DataFolder As String = ColorCodingHost.DataFolder
    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As ColorCodingHost)
        F = fixture
    End Sub

    ''' <summary>Opens the main window from the add-on's command (its menu item is in the activity
    ''' views) as a user in trial and acts on it.</summary>
    Private Sub Main(ByVal act As Action(Of Form))
        Dim urn = "act-ui://com.act/application/menu/tools/Advanced Activity ColorCoding"
        Dialogs.Run("frmMain", act, Sub() Dialogs.InTrial(Sub() F.App.RunCommand(urn), "FormTrial"))
    End Sub

    ''' <summary>In the main window: the colouring on, the scheme picked by its option, the colours
    ''' of its items by name, and whether users may change an activity's colour by hand.</summary>
    Private Sub Scheme(ByVal radio As String, ByVal colors As Dictionary(Of String, Color), ByVal allowManual As Boolean)
        Main(Sub(m)
                 Dialogs.Find(Of CheckBox)(m, "chkOn").Checked = True
                 Dialogs.Find(Of RadioButton)(m, radio).Checked = True
                 Dialogs.Run("frmSettings", Sub(s)
                                                For Each item As ListViewItem In Dialogs.Find(Of ListView)(s, "ListView1").Items
                                                    If colors.ContainsKey(item.Text) Then item.ForeColor = colors(item.Text)
                                                Next
                                                Dialogs.Find(Of Button)(s, "btnOK").PerformClick()
                                            End Sub, Sub() Dialogs.Find(Of Button)(m, "btnSettings").PerformClick())
                 Dialogs.Run("frmPreferences", Sub(p)
                                                   Dialogs.Find(Of TextBox)(p, "txtDataFolder").Text = DataFolder
                                                   Dialogs.Find(Of CheckBox)(p, "chkAllowManual").Checked = allowManual
                                                   Dialogs.Find(Of Button)(p, "btnOK").PerformClick()
                                               End Sub, Sub() Dialogs.ClickMenu(m, "mnuPreferences"))
                 Dialogs.Find(Of Button)(m, "btnOK").PerformClick()
             End Sub)
    End Sub

    ''' <summary>Opens the host's schedule-activity window by a command and, once the add-on has seen
    ''' it open (its note in the window's bottom panel), acts on it with that note.</summary>
    Private Sub Schedule(ByVal command As Action, ByVal act As Action(Of Form, String))
        Dialogs.Run("SchedDialogOwnerEdit", Sub(w)
                                                Dim until = Date.Now.AddSeconds(5)
                                                Dim note As Label = Nothing
                                                Do While note Is Nothing AndAlso Date.Now < until
                                                    Application.DoEvents()
                                                    note = Dialogs.Find(Of Panel)(w, "pnlBottom").Controls.OfType(Of Label)().FirstOrDefault(Function(l) l.Text.StartsWith("Advanced Coloring"))
                                                Loop
                                                Assert.NotNull(note)
                                                act(w, note.Text)
                                            End Sub, command)
    End Sub

    ''' <summary>The current contact's first activity, which Schedule > Activity... opens.</summary>
    Private Function FirstActivity() As Act.Framework.Activities.Activity
        Return F.App.ActFramework.Activities.GetActivitiesForContact(F.App.ApplicationState.CurrentContact, Nothing).First()
    End Function

    Private Shared Sub PickType(ByVal w As Form, ByVal name As String)
        Dim type = Dialogs.Find(Of ComboBox)(w, "cboType")
        type.SelectedItem = type.Items.Cast(Of Object)().First(Function(t) t.ToString() = name)
    End Sub

    <Fact>
    Public Sub ScheduleWindowTakesTheColourOfTheTypeAndFollowsItsChanges()
        Dim colors As New Dictionary(Of String, Color) From {{"Call", Color.Blue}, {"Meeting", Color.Green}, {"To-do", Color.Orange}}
        Scheme("rbActivityType", colors, False)
        Dim otherType = ""
        Schedule(Sub() F.App.RunCommand("act-ui://com.act/application/menu/schedule/activity"),
                 Sub(w, note)
                     Assert.Equal("Advanced Coloring is ON (by Type)", note)
                     Dim cp = Dialogs.Find(Of Act.Shared.Windows.Forms.WindowsColorPicker)(w, "cp")
                     Dim type = Dialogs.Find(Of ComboBox)(w, "cboType").Text
                     Assert.Equal(colors(type), cp.Color)
                     ' Not the user's to change: the colour button is off, and a colour set otherwise goes back.
                     Assert.False(Dialogs.Find(Of Button)(cp, "btnColor").Enabled)
                     cp.Color = Color.Yellow
                     Assert.Equal(colors(type), cp.Color)
                     otherType = colors.Keys.First(Function(t) t <> type)
                     PickType(w, otherType)
                     Assert.Equal(colors(otherType), cp.Color)
                     Dialogs.Find(Of Button)(w, "btnOK").PerformClick()
                 End Sub)
        Assert.Equal(colors(otherType).ToArgb(), FirstActivity().BannerColor.ToArgb())
    End Sub

    <Fact>
    Public Sub ScheduleWindowTakesTheColourOfThePriorityOrOfTheScheduledForUser()
        ' "Quarterly review": no priority (the window shows the first, Low), scheduled for Chris Huffman.
        Dim review = F.App.ActFramework.Activities.GetActivitiesForContact(F.App.ApplicationState.CurrentContact, Nothing).Single(Function(a) a.Regarding = "Quarterly review")
        For Each c In {Tuple.Create("rbPriority", "Low", Color.Purple, "(by Priority)"), Tuple.Create("rbUsers", "Chris Huffman", Color.Teal, "(by Scheduled for)")}
            Scheme(c.Item1, New Dictionary(Of String, Color) From {{c.Item2, c.Item3}}, False)
            Schedule(Sub() F.App.UIActivityManager.EditActivity(review, False),
                     Sub(w, note)
                         Assert.EndsWith(c.Item4, note)
                         Assert.Equal(c.Item3, Dialogs.Find(Of Act.Shared.Windows.Forms.WindowsColorPicker)(w, "cp").Color)
                     End Sub)
        Next
    End Sub

    <Fact>
    Public Sub ManualChangesAllowedKeepTheActivitysAndTheUsersColourAndColouringOffChangesNone()
        Dim colors As New Dictionary(Of String, Color) From {{"Call", Color.Navy}, {"Meeting", Color.Maroon}, {"To-do", Color.Olive}}
        Scheme("rbActivityType", colors, True)
        FirstActivity().BannerColor = Color.Yellow
        Dim command As Action = Sub() F.App.RunCommand("act-ui://com.act/application/menu/schedule/activity")
        Schedule(command, Sub(w, note)
                              Dim cp = Dialogs.Find(Of Act.Shared.Windows.Forms.WindowsColorPicker)(w, "cp")
                              Assert.Equal(Color.Yellow.ToArgb(), cp.Color.ToArgb())
                              Dim button = Dialogs.Find(Of Button)(cp, "btnColor")
                              Assert.True(button.Enabled)
                              ' The user's press on the colour button, then the colour picked: it stays.
                              GetType(Button).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(button, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                              cp.Color = Color.Fuchsia
                              Assert.Equal(Color.Fuchsia, cp.Color)
                              Dialogs.Find(Of Button)(w, "btnOK").PerformClick()
                          End Sub)
        ' Colouring off: the window says so and the colour stays the activity's own.
        Main(Sub(m) Dialogs.Find(Of CheckBox)(m, "chkOn").Checked = False)
        Schedule(command, Sub(w, note)
                              Assert.Equal("Advanced Coloring is OFF", note)
                              PickType(w, colors.Keys.First(Function(t) t <> Dialogs.Find(Of ComboBox)(w, "cboType").Text))
                              Assert.Equal(Color.Fuchsia.ToArgb(), Dialogs.Find(Of Act.Shared.Windows.Forms.WindowsColorPicker)(w, "cp").Color.ToArgb())
                          End Sub)
    End Sub

    <Fact>
    Public Sub PreferencesKeepTheDataFolderManualChangesAndAdministratorsOnly()
        For Each allow In {False, True}
            Main(Sub(m) Dialogs.Run("frmPreferences", Sub(p)
                                                            Dialogs.Find(Of TextBox)(p, "txtDataFolder").Text = DataFolder
                                                            Dialogs.Find(Of CheckBox)(p, "chkAllowManual").Checked = allow
                                                            Dialogs.Find(Of CheckBox)(p, "chkAdmin").Checked = allow
                                                            Dialogs.Find(Of Button)(p, "btnOK").PerformClick()
                                                        End Sub, Sub() Dialogs.ClickMenu(m, "mnuPreferences")))
            Assert.Equal(allow, CBool(Dialogs.SharedField(PluginType, "allowManualChanges")))
            ' Opened again (administrators only: this user is one), the window shows what was kept.
            Main(Sub(m) Dialogs.Run("frmPreferences", Sub(p)
                                                            Assert.Equal(DataFolder, Dialogs.Find(Of TextBox)(p, "txtDataFolder").Text)
                                                            Assert.Equal(allow, Dialogs.Find(Of CheckBox)(p, "chkAllowManual").Checked)
                                                            Assert.Equal(allow, Dialogs.Find(Of CheckBox)(p, "chkAdmin").Checked)
                                                        End Sub, Sub() Dialogs.ClickMenu(m, "mnuPreferences")))
        Next
        Assert.Equal(DataFolder, Dialogs.SharedField(PluginType, "sDataPath"))
    End Sub

    <Fact>
    Public Sub ExistingActivitiesTakeTheColourOfTheUserTheyAreScheduledFor()
        Scheme("rbUsers", New Dictionary(Of String, Color) From {{"Chris Huffman", Color.Teal}, {"Allison Mikola", Color.Gold}}, False)
        Dim activities = F.App.ActFramework.Activities.GetActivities(Today.AddYears(-1), Today.AddYears(1)).Cast(Of Act.Framework.Activities.Activity)().ToList()
        Dim before = activities.ToDictionary(Function(a) a.ActivityId, Function(a) a.BannerColor.ToArgb())
        Main(Sub(m) Dialogs.Run("frmExisting", Sub(x) Dialogs.Run("MessageBoxForm", Sub(b) b.Close(), Sub() Dialogs.Find(Of Button)(x, "btnOK").PerformClick()),
                                Sub() Dialogs.ClickMenu(m, "mnuExistingActivities")))
        ' Chris's activities in his colour; those scheduled for no one as they were.
        Assert.Contains(activities, Function(a) a.ScheduledFor = "")
        For Each a In activities
            Assert.Equal(If(a.ScheduledFor = "Chris Huffman", Color.Teal.ToArgb(), before(a.ActivityId)), a.BannerColor.ToArgb())
        Next
    End Sub

    <Fact>
    Public Sub UsersListedUnderOneDisplayNameAreSavedWithTheLastColourListed()
        ' A second user named "Chris Huffman" shows as a second line of that name.
        Main(Sub(m)
                 Dialogs.Find(Of CheckBox)(m, "chkOn").Checked = True
                 Dialogs.Find(Of RadioButton)(m, "rbUsers").Checked = True
                 Dialogs.Run("frmSettings", Sub(s)
                                                Dim list = Dialogs.Find(Of ListView)(s, "ListView1")
                                                list.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Chris Huffman").ForeColor = Color.Teal
                                                list.Items.Add("Chris Huffman").ForeColor = Color.Gold
                                                Dialogs.Find(Of Button)(s, "btnOK").PerformClick()
                                            End Sub, Sub() Dialogs.Find(Of Button)(m, "btnSettings").PerformClick())
                 Dialogs.Find(Of Button)(m, "btnOK").PerformClick()
             End Sub)
        Dim colors = CType(Dialogs.SharedField(PluginType, "dicColors"), Dictionary(Of String, Color))
        Assert.Equal(Color.Gold, colors("Chris Huffman"))
        Assert.Contains("8c1d5a74-0000-4000-8000-000000000001=Gold", IO.File.ReadAllText(IO.Path.Combine(DataFolder, "ActDemo.ini")))
    End Sub

    <Fact>
    Public Sub MainWindowSetsTheSchemeAndItsColorsAndRecoloursTheExistingActivities()
        Main(Sub(m)
                 Dialogs.Find(Of CheckBox)(m, "chkOn").Checked = True
                 Dialogs.Find(Of RadioButton)(m, "rbActivityType").Checked = True
                 Dialogs.Run("frmSettings", Sub(s)
                                                Dim list = Dialogs.Find(Of ListView)(s, "ListView1")
                                                Assert.Equal({"Call", "Meeting", "To-do"}, list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                                                list.Items(1).ForeColor = Color.Red
                                                Dialogs.Find(Of Button)(s, "btnOK").PerformClick()
                                            End Sub, Sub() Dialogs.Find(Of Button)(m, "btnSettings").PerformClick())
                 Dialogs.Run("frmExisting", Sub(x) Dialogs.Run("MessageBoxForm", Sub(b) Assert.Equal("5 activities were colored.", CStr(b.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(b))),
                                                                Sub() Dialogs.Find(Of Button)(x, "btnOK").PerformClick()),
                             Sub() Dialogs.ClickMenu(m, "mnuExistingActivities"))
                 Dialogs.Find(Of Button)(m, "btnOK").PerformClick()
             End Sub)
        ' The scheme and its colours are in the database's colour file, by type number.
        Dim ini = IO.File.ReadAllText(IO.Path.Combine(DataFolder, "ActDemo.ini"))
        Assert.Contains("Active=3", ini)
        Assert.Contains("2=Red", ini)
        ' The window's dates (a year either side of today) bound the recolouring.
        Dim meetings = F.App.ActFramework.Activities.GetActivities(New Date(2000, 1, 1), New Date(2100, 1, 1)).Where(Function(a) a.ActivityTypeId = 2).ToLookup(Function(a) a.OccurTime >= Today.AddYears(-1) AndAlso a.OccurTime < Today.AddYears(1).AddDays(1))
        Assert.NotEmpty(meetings(True))
        Assert.All(meetings(True), Sub(a) Assert.Equal(Color.Red.ToArgb(), a.BannerColor.ToArgb()))
        Assert.All(meetings(False), Sub(a) Assert.True(a.BannerColor.IsEmpty))
    End Sub
End Class

''' <summary>The launcher with the add-on for administrators only, logged on again as a user who is
''' no administrator.</summary>
Public Class AdministratorsOnlyHost
    Inherits ColorCodingHost

    Shared Sub New()
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Fenmelix\Advanced Activity ColorCoding\Application", "RestrictedToAdministrators", "True")
    End Sub

    Public Sub New()
        App.LogOff()
        App.LogOn(IO.Path.Combine(Folder, "ActDemo.pad"), "Allison Mikola", "secret")
    End Sub
End Class

<Collection("Host")>
Public Class AdministratorsOnlyTests
    Implements IClassFixture(Of AdministratorsOnlyHost)

    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As AdministratorsOnlyHost)
        F = fixture
    End Sub

    <Fact>
    Public Sub OtherUsersAreRefusedTheMainWindow()
        Dim plugin = F.Plugin("Fenmelix.AdvActivityColorCoding.Plugin")
        Dialogs.Run("MessageBoxForm", Sub(b) Assert.Equal("Sorry. You need to be an administrator of the database!", CStr(b.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(b))),
                    Sub() Dialogs.InTrial(Sub() CallByName(plugin, "ShowInterface", CallType.Method, ""), "FormTrial"))
    End Sub
End Class
