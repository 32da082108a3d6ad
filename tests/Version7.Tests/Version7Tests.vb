' The launcher started on host v7 (ACT 2005), which 002's version check accepts (made for ACT 2005):
' its command opens its main window with the calendar templates. (Its refusal of v22 is tested where
' the launcher runs on the database's version.)

Public Class Version7Tests
    Implements IDisposable
    Private ReadOnly Host As HostFixture = HostFixture.OnVersion("7")

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
    End Sub

    <Fact>
    Public Sub TheCommandOpensTheMainWindowWithTheTemplates()
        Host.App.ShowDetailView("Contact")
        Dim listed As String() = Nothing
        Dim opened = ModalWindows.Answer(Sub() Host.App.RunCommand("act-ui://com.act/application/menu/tools/ACT! Calendar To Excel"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmMain", Sub(f) listed = ModalWindows.Find(Of ComboBox)(f, "cboTemplate").Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()}})
        Assert.Equal({"FormTrial", "frmMain"}, opened)
        Assert.Contains("Calendar.xlt", listed)
    End Sub
End Class
