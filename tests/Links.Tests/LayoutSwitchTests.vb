' 068 LayoutSwitch: the "LayoutSwitch" command's settings screen, the layout switch on a record
' change, the start-up options and the settings-file location, through the plug-in the launcher started.
Imports Microsoft.Win32
Imports Fenmelix.ContactLinks
Imports Act.UI.LayoutDesigner

Public Module LayoutSwitch
    ''' <summary>
    ''' The command run by Open and searched for among the task list toolbar's controls in the
    ''' toolbar test.
    ''' </summary>
    Public Const Urn As String = "act-ui://com.act/application/menu/tools/LayoutSwitch"
    ''' <summary>
    ''' The key lives under the current user. Its IniFile subkey holds each database's settings-file
    ''' path, Application holds the start-up options, and Application\Integrate holds the toolbar
    ''' choice.
    ''' </summary>
    Public Const AppKey As String = "Software\Fenmelix\LayoutSwitch"

    ''' <summary>Points the demo database's settings file at a new file, holding the settings given
    ''' as section, key, value.</summary>
    Public Function NewSettingsFile(ParamArray entries As String()()) As String
        ' Each call gets a new GUID-named file in the temp folder, so no test reads settings left
        ' by another; the file is not deleted here.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "LayoutSwitch-" & Guid.NewGuid().ToString("N") & ".ini")
        Dim ini As New IniReader(path, True)
        ' Each entry is read as section, key, value. An empty ParamArray writes no keys, so the
        ' screen starts with nothing saved.
        For Each e In entries
            ini.SetKeyValue(e(0), e(1), e(2))
        Next
        ini.Update()
        ' CreateSubKey opens the key if it already exists, so the path set by the latest call is
        ' the one under the value "ActDemo".
        Registry.CurrentUser.CreateSubKey(AppKey & "\IniFile").SetValue("ActDemo", path)
        Return path
    End Function

    ''' <summary>
    ''' A new dictionary is built on each call, so a test can add its own answers without touching
    ''' another's. Message boxes are answered with Yes or OK; the "&amp;" is removed because it
    ''' marks the access key in a button's text.
    ''' </summary>
    Public Function Trial() As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", Sub(t) Dialogs.Find(Of Button)(t, "btnTry").PerformClick()},
            {"MessageBoxForm", Sub(m) m.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Yes" OrElse b.Text = "OK").PerformClick()}}
    End Function

    ''' <summary>Runs the "LayoutSwitch" command, continuing the trial, and returns the settings screen.</summary>
    Public Function Open(ByVal app As Act.UI.ActApplication) As Form
        ' Answer lists the windows answered in order, so this fails if anything but the trial
        ' window, a message box included, was answered while the command ran.
        Assert.Equal({"FormTrial"}, Dialogs.Answer(Sub() Assert.True(app.RunCommand(Urn)), Trial()))
        ' Single throws unless exactly one settings screen is open, which is why every test closes
        ' it in a Finally block.
        Return Application.OpenForms.Cast(Of Form)().Single(Function(f) f.GetType().Name = "FormMain")
    End Function

    Public Function Layout(ByVal app As Act.UI.ActApplication, ByVal type As LayoutType) As String
        Return app.UILayoutDesignerManager.GetCurrentLayout(type).layoutName
    End Function
End Module

''' <summary>
''' xUnit runs the tests of one collection one after another, so tests sharing the host and the
''' registry key never overlap.
''' </summary>
<Collection("Host")>
Public Class LayoutSwitchTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly F As HostFixture

    ''' <summary>
    ''' xUnit builds the class anew for each test, so the host window is shown again before every
    ''' test.
    ''' </summary>
    Public Sub New(ByVal fixture As HostFixture)
        F = fixture
        F.App.Show()
    End Sub

    <Fact>
    Public Sub CommandOpensTheSettingsScreenWhereEachValueOfTheReferenceFieldGetsALayout()
        Dim path = NewSettingsFile()
        Dim main = Open(F.App)
        Try
            Dim fields = Dialogs.Find(Of ComboBox)(main, "CboACTFields")
            Assert.Equal({"ID/Status"}, fields.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray())
            fields.SelectedIndex = 0
            Dim lvw = Dialogs.Find(Of ListView)(main, "lvwLayouts")
            Assert.Equal({"Customer", "Prospect", "Vendor"}, lvw.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
            Dim row = lvw.Items(0).Bounds
            ' The X of first-column width plus 4 puts the click just inside the layout column;
            ' with a 100-pixel first column it lands at X 104, 4 pixels below the row's top.
            Dialogs.Raise(lvw, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, lvw.Columns(0).Width + 4, row.Y + 4, 0))
            Dim floating = Dialogs.Find(Of ComboBox)(main, "cboFloating")
            Assert.True(floating.Visible)
            Assert.Contains("Customer Layout", floating.Items.Cast(Of String)())
            floating.SelectedItem = "Customer Layout"
            ' Escape puts back the layout the row had when the combo opened.
            Dialogs.Raise(lvw, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, lvw.Columns(0).Width + 4, row.Y + 4, 0))
            floating.SelectedItem = "Vendor Layout"
            Dialogs.Raise(floating, "OnKeyPress", New KeyPressEventArgs(ChrW(27)))
            Dialogs.Find(Of ComboBox)(main, "cboDefaultLayout").SelectedItem = "Vendor Layout"
            ' Saving is answered with the trial entries; only the number of windows answered is
            ' checked, not their names.
            Dim asked = Dialogs.Answer(Sub() Dialogs.Find(Of Button)(main, "btnSave").PerformClick(), Trial())
            Assert.Equal(2, asked.Count)
            Dim ini As New IniReader(path, False)
            ' The settings file names the field under ReferenceFields by record type. Each value's
            ' layout and the DefaultLayout are kept in a section named record type, dash, field.
            Assert.Equal("TBL_CONTACT.ID_STATUS", ini.GetKeyValue("ReferenceFields", "Contacts"))
            Assert.Equal("Customer Layout", ini.GetKeyValue("Contacts-TBL_CONTACT.ID_STATUS", "Customer"))
            Assert.Equal("Vendor Layout", ini.GetKeyValue("Contacts-TBL_CONTACT.ID_STATUS", "DefaultLayout"))
            ' The row still shows Customer Layout, so the Escape undid the Vendor Layout chosen
            ' afterward.
            Assert.Equal("Customer Layout", lvw.Items(0).SubItems(1).Text)
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MovingToARecordSwitchesToTheLayoutOfItsValueElseTheDefault()
        ' The settings are written before Open so the screen finds them when it opens. Contacts
        ' have a default, companies have none, and groups map one value.
        NewSettingsFile({"ReferenceFields", "Contacts", "TBL_CONTACT.ID_STATUS"}, {"Contacts-TBL_CONTACT.ID_STATUS", "Customer", "Customer Layout"},
                        {"Contacts-TBL_CONTACT.ID_STATUS", "DefaultLayout", "Vendor Layout"},
                        {"ReferenceFields", "Companies", "TBL_COMPANY.INDUSTRY"}, {"Companies-TBL_COMPANY.INDUSTRY", "Software", "Software Layout"},
                        {"ReferenceFields", "Groups", "TBL_GROUP.CATEGORY"}, {"Groups-TBL_GROUP.CATEGORY", "Marketing", "Newsletter Layout"})
        Dim state = F.App.ApplicationState
        Dim main = Open(F.App)
        Try
            ' The assertion follows the assignment directly, so the switch has to happen while the
            ' current record is being set.
            state.CurrentContact = state.CurrentContactList.Single(Function(c) c.FullName = "Chris Huffman")
            Assert.Equal("Customer Layout", Layout(F.App, LayoutType.Contact))
            state.CurrentContact = state.CurrentContactList.Single(Function(c) c.FullName = "Allison Mikola")
            Assert.Equal("Vendor Layout", Layout(F.App, LayoutType.Contact))
            state.CurrentCompany = state.CurrentCompanyList.Single(Function(c) c.Name = "Demo Corp")
            Assert.Equal("Software Layout", Layout(F.App, LayoutType.Company))
            ' No layout for the value and no default: the layout shown stays.
            state.CurrentCompany = state.CurrentCompanyList.Single(Function(c) c.Name = "Circle Services")
            Assert.Equal("Software Layout", Layout(F.App, LayoutType.Company))
            state.CurrentGroup = state.CurrentGroupList.Single(Function(g) g.Name = "Newsletter")
            Assert.Equal("Newsletter Layout", Layout(F.App, LayoutType.Group))
        Finally
            main.Close()
        End Try
        ' Once the screen is closed, records no longer switch the layout.
        state.CurrentContact = state.CurrentContactList.Single(Function(c) c.FullName = "Chris Huffman")
        ' The contact that gave Customer Layout before now leaves Vendor Layout, the layout set
        ' for the previous contact.
        Assert.Equal("Vendor Layout", Layout(F.App, LayoutType.Contact))
    End Sub

    <Fact>
    Public Sub TheSettingsFileLocationIsKept()
        Dim first = NewSettingsFile()
        ' A second file exists before it is typed in the browse window as the new location.
        Dim other = IO.Path.Combine(IO.Path.GetTempPath(), "LayoutSwitch-other-" & Guid.NewGuid().ToString("N") & ".ini")
        IO.File.WriteAllText(other, "<Settings />")
        Dim main = Open(F.App)
        Try
            Dim answers = Trial()
            answers.Add("FormBrowseForFile", Sub(w)
                                                 Assert.Equal(first, Dialogs.Find(Of TextBox)(w, "txtLocation").Text)
                                                 Dialogs.Find(Of TextBox)(w, "txtLocation").Text = other
                                                 ' A delay past the integer range is skipped; the rest is saved.
                                                 Dialogs.Find(Of TextBox)(w, "txtDelay").Text = "99999999999"
                                                 Dialogs.Find(Of Button)(w, "btnOK").PerformClick()
                                             End Sub)
            ' The first item of the first menu opens the browse window. Its OK brings a message
            ' box, answered through Trial's entry, and the trial window is not answered here at
            ' all.
            Dim asked = Dialogs.Answer(Sub() main.Menu.MenuItems(0).MenuItems(0).PerformClick(), answers)
            Assert.Equal({"FormBrowseForFile", "MessageBoxForm"}, asked)
            ' The new path is kept in the registry even though the delay typed with it was
            ' skipped.
            Assert.Equal(other, Registry.CurrentUser.OpenSubKey(AppKey & "\IniFile").GetValue("ActDemo"))
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheCommandHasOneButtonOnEachToolbarChosenWhateverTheViewChanges()
        ' ToolbarTask chooses the task list toolbar. Switching to the detail view and back must
        ' not add a second button there.
        Dim integrate = Registry.CurrentUser.CreateSubKey(AppKey & "\Application\Integrate")
        integrate.SetValue("ToolbarTask", 1)
        Try
            F.App.ShowTaskList()
            F.App.ShowDetailView("Contact")
            F.App.ShowTaskList()
            Assert.Single(F.App.Explorer.CommandBarCollection("Task List Toolbar").ControlCollection.Where(Function(c) c.Urn = Urn))
        Finally
            ' False keeps DeleteValue from throwing if the value is already gone. Going back to
            ' the detail view leaves the host as the other tests expect it.
            integrate.DeleteValue("ToolbarTask", False)
            F.App.ShowDetailView("Contact")
        End Try
    End Sub
End Class

''' <summary>The start-up options: set on the settings screen, they apply at the next logon.</summary>
<Collection("Host")>
Public Class LayoutSwitchStartupTests
    ''' <summary>
    ''' This class has no class fixture, because the start-up options only apply when a new host
    ''' starts.
    ''' </summary>
    <Fact>
    Public Sub StartupOptionsLaunchAtLogonInTheTray()
        NewSettingsFile()
        Try
            ' Disposing this host ends the first launch before its saved options are read from the
            ' registry.
            Using host As New HostFixture()
                host.App.Show()
                Dim main = Open(host.App)
                Dim answers As New Dictionary(Of String, Action(Of Form)) From {{"frmStartup", Sub(w)
                                                                                                   Dialogs.Find(Of CheckBox)(w, "chkACTStartup").Checked = True
                                                                                                   Dialogs.Find(Of RadioButton)(w, "rbStartupStealth").Checked = True
                                                                                                   Dialogs.Find(Of Button)(w, "btnOK").PerformClick()
                                                                                               End Sub}}
                Dialogs.Answer(Sub() main.Menu.MenuItems(0).MenuItems(1).PerformClick(), answers)
                main.Close()
            End Using
            Dim key = Registry.CurrentUser.OpenSubKey(AppKey & "\Application")
            ' Any nonzero value counts as set.
            Assert.NotEqual(0, CInt(key.GetValue("LaunchAtStartup")))
            Assert.NotEqual(0, CInt(key.GetValue("AutoStealthMode")))
            Dim again As HostFixture = Nothing
            ' The second host is built inside Answer because its trial window opens while it
            ' starts; the lambda assigns it to again.
            Assert.Equal({"FormTrial"}, Dialogs.Answer(Sub() again = New HostFixture(), Trial()))
            Using again
                ' Started in the tray, the screen was never shown: the plug-in holds it.
                Dim main = CType(Type.GetType("Fenmelix.LayoutSwitch.Module1, Fenmelix.LayoutSwitch").GetField("frmMain").GetValue(Nothing), Form)
                Assert.False(main.Visible)
                Dim tray = CType(main.GetType().GetProperty("ntfTray", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main), NotifyIcon)
                Assert.True(tray.Visible)
                main.Close()
            End Using
        Finally
            ' The Finally block puts both options back to 0, even after a failed assertion, so
            ' later hosts start normally.
            Dim key = Registry.CurrentUser.CreateSubKey(AppKey & "\Application")
            key.SetValue("LaunchAtStartup", 0)
            key.SetValue("AutoStealthMode", 0)
        End Try
    End Sub
End Class
