' The launcher started on host v13 (ACT 2011), which 006's version check accepts (made for ACT 2011
' to 2013): its command, on the group detail view, opens its main window with the group templates.
' (Its refusal of v22 is tested where the launcher runs on the database's version.)

Public Class Version13Tests
    Implements IDisposable
    Private ReadOnly Host As HostFixture = HostFixture.OnVersion("13")
    Private ReadOnly Templates As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "v13-" & Guid.NewGuid().ToString("N"))).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
        IO.Directory.Delete(Templates, True)
    End Sub

    <Fact>
    Public Sub TheCommandOnTheGroupViewOpensTheMainWindowWithTheGroupTemplates()
        Dim plugin = GetType(Fenmelix.AdvancedExcelTemplates.FormMain).Assembly.GetType("Fenmelix.AdvancedExcelTemplates.Plugin")
        Dim folder = GetType(Fenmelix.AdvancedExcelTemplates.FormMain).Assembly.GetType("Fenmelix.AdvancedExcelTemplates.AppSettings").GetField("TEMPLATE_FOLDER", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        CObj(plugin.GetField("ThisAddon").GetValue(Nothing)).ApplicationSettings.SetSetting(folder, Templates)
        For Each name In {"Members.EGT", "Letter.ECT"}
            IO.File.WriteAllText(IO.Path.Combine(Templates, name), "")
        Next
        Host.App.ShowDetailView("Group")
        Dim bar = CType(Host.App.DetailViews("Group").Controls.Find("Group Detail Toolbar", True).Single(), DevComponents.DotNetBar.Bar)
        Assert.Contains("Fenmelix928", Enumerable.Range(0, bar.Items.Count).Select(Function(k) CStr(bar.Items(k).Tag)))
        Dim listed As String() = Nothing
        Dim opened = ModalWindows.Answer(Sub() Host.App.RunCommand("act-ui://com.act/application/menu/tools/Advanced Excel Templates"), New Dictionary(Of String, Action(Of Form)) From {
            {"FormTrialSubscription", Sub(f) ModalWindows.Find(Of Button)(f, "btnTry").PerformClick()},
            {"FormMain", Sub(f) listed = ModalWindows.Find(Of ListBox)(f, "lstTemplates").Items.Cast(Of String)().ToArray()}})
        Assert.Equal({"FormTrialSubscription", "FormMain"}, opened)
        Assert.Equal({"Members.EGT"}, listed)
    End Sub
End Class
