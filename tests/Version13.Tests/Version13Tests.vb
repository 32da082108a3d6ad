' The launcher started on host v13 (ACT 2011), which 006's version check accepts (made for ACT 2011
' to 2013): its command, on the group detail view, opens its main window with the group templates;
' 103's button merges its template through it. (Its refusal of v22 is tested where the launcher runs
' on the database's version.)

Public Class Version13Tests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so each test starts its own host on
    ''' version "13" and disposes it afterwards.
    ''' </summary>
    Private ReadOnly Host As HostFixture = HostFixture.OnVersion("13")
    ''' <summary>
    ''' Each instance gets its own empty temp folder, named with a GUID in "N" form, so no two runs
    ''' share template files.
    ''' </summary>
    Private ReadOnly Templates As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "v13-" & Guid.NewGuid().ToString("N"))).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
        ' The folder is deleted recursively after the host is disposed, along with everything the
        ' tests wrote into it.
        IO.Directory.Delete(Templates, True)
    End Sub

    ''' <summary>A setting of 006 (its AppSettings member) in its settings.</summary>
    Private Shared Sub Setting(ByVal name As String, ByVal value As String)
        ' The add-on assembly is reached through a public type, and the setting's key is the value
        ' of the named non-public static field of AppSettings. An unknown name makes GetField
        ' return Nothing, so the call fails. SetSetting is called late-bound on the object held in
        ' Plugin.ThisAddon.
        Dim addon = GetType(Fenmelix.AdvancedExcelTemplates.FormMain).Assembly
        CObj(addon.GetType("Fenmelix.AdvancedExcelTemplates.Plugin").GetField("ThisAddon").GetValue(Nothing)).ApplicationSettings.SetSetting(
            addon.GetType("Fenmelix.AdvancedExcelTemplates.AppSettings").GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), value)
    End Sub

    <Fact>
    Public Sub TheCommandOnTheGroupViewOpensTheMainWindowWithTheGroupTemplates()
        Setting("TEMPLATE_FOLDER", Templates)
        ' Two empty files with different extensions go in, and the assertion below expects only
        ' the .EGT one in the list.
        For Each name In {"Members.EGT", "Letter.ECT"}
            IO.File.WriteAllText(IO.Path.Combine(Templates, name), "")
        Next
        Host.App.ShowDetailView("Group")
        Dim bar = CType(Host.App.DetailViews("Group").Controls.Find("Group Detail Toolbar", True).Single(), DevComponents.DotNetBar.Bar)
        ' The add-on's toolbar item is recognised by its Tag, so every item's Tag is compared as a
        ' string.
        Assert.Contains("Fenmelix928", Enumerable.Range(0, bar.Items.Count).Select(Function(k) CStr(bar.Items(k).Tag)))
        Dim listed As String() = Nothing
        ' The trial window is passed by clicking its try button. The main window's template names
        ' are captured before it is closed.
        Dim opened = ModalWindows.Answer(Sub() Host.App.RunCommand("act-ui://com.act/application/menu/tools/Advanced Excel Templates"), New Dictionary(Of String, Action(Of Form)) From {
            {"FormTrialSubscription", Sub(f) ModalWindows.Find(Of Button)(f, "btnTry").PerformClick()},
            {"FormMain", Sub(f) listed = ModalWindows.Find(Of ListBox)(f, "lstTemplates").Items.Cast(Of String)().ToArray()}})
        Assert.Equal({"FormTrialSubscription", "FormMain"}, opened)
        Assert.Equal({"Members.EGT"}, listed)
    End Sub

    <Fact>
    Public Sub The103ButtonMergesItsTemplateWithoutAutoNumberWhereNoSchemeIsForTheTable()
        Setting("TEMPLATE_FOLDER", Templates) : Setting("TEMP_FOLDER_LOCATION", Templates) : Setting("CLOSETIMER_DELAY", "0")
        ' The INI has a scheme only for the G_Members section, so the contact merge should write
        ' an empty AutoNumber line.
        IO.File.WriteAllLines(IO.Path.Combine(Templates, "Autonumbers.ini"), {"[G_Members]", "Syntax=M-[#]"})
        Dim template = IO.Path.Combine(Templates, "Letter.ECT")
        ' The Using block closes the stream before the button runs, so the template file is
        ' complete on disk.
        Using book As New ClosedXML.Excel.XLWorkbook(), file As New IO.FileStream(template, IO.FileMode.Create)
            book.AddWorksheet("Letter").Cell(1, 1).Value = "Dear [[C:Contact]]"
            book.SaveAs(file)
        End Using
        Host.App.ShowDetailView("Contact")
        Dim button = CObj(Host.LayoutControl("Fenmelix.AdvancedExcelTemplates.Button.Component.AdvExcelTemplatesButton"))
        button.Template = template : button.AutoNumber = ""
        Dim click = CType(button, Control).Controls.OfType(Of Button)().Single()
        ' OnClick is protected, so it is invoked through reflection to raise the inner button's
        ' Click. The empty result means no modal window may open.
        Assert.Empty(ModalWindows.Answer(Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(click, {EventArgs.Empty})))
        Dim until = Date.Now.AddSeconds(15)
        ' The loop polls for up to 15 seconds, pumping messages, until Excel.Application.Runs has
        ' an entry.
        While Excel.Application.Runs.Count = 0 AndAlso Date.Now < until
            Application.DoEvents() : Threading.Thread.Sleep(20)
        End While
        SyncLock Excel.Application.Runs
            Assert.StartsWith("Addin_AdvancedExcelTemplates.XLA!AddIn_Start()", Excel.Application.Runs.FirstOrDefault())
        End SyncLock
        ' The merge data file lands in TEMP_FOLDER_LOCATION, which is this test's folder. It holds
        ' one record: the contact's name and an empty AutoNumber.
        Assert.Equal({"[Record1]", "C:Contact=Chris Huffman", "AutoNumber="}, IO.File.ReadAllLines(IO.Path.Combine(Templates, "data_ET.fld")))
    End Sub
End Class
