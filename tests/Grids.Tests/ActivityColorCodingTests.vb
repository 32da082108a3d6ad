' 059 AdvActivityColorCoding: the main window switches the colouring on, picks the scheme and edits
' its colours, recolours the activities already there; the preferences are kept.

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

    <Fact>
    Public Sub PreferencesKeepTheDataFolderAndManualChanges()
        For Each allow In {False, True}
            Main(Sub(m) Dialogs.Run("frmPreferences", Sub(p)
                                                            Dialogs.Find(Of TextBox)(p, "txtDataFolder").Text = DataFolder
                                                            Dialogs.Find(Of CheckBox)(p, "chkAllowManual").Checked = allow
                                                            Dialogs.Find(Of Button)(p, "btnOK").PerformClick()
                                                        End Sub, Sub() Dialogs.ClickMenu(m, "mnuPreferences")))
            Assert.Equal(allow, CBool(Dialogs.SharedField(PluginType, "allowManualChanges")))
            ' Opened again, the window shows what was kept.
            Main(Sub(m) Dialogs.Run("frmPreferences", Sub(p)
                                                            Assert.Equal(DataFolder, Dialogs.Find(Of TextBox)(p, "txtDataFolder").Text)
                                                            Assert.Equal(allow, Dialogs.Find(Of CheckBox)(p, "chkAllowManual").Checked)
                                                        End Sub, Sub() Dialogs.ClickMenu(m, "mnuPreferences")))
        Next
        Assert.Equal(DataFolder, Dialogs.SharedField(PluginType, "sDataPath"))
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
