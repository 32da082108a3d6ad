' The launcher started on host v25, which the check of 085, a pack add-on made for v25 (Act2023) and
' later, accepts: a click on its browse button asks for a file and keeps its path in the contact's
' field. (Its refusal of v22 is tested where the launcher runs on the database's version.)

Public Class Version25Tests
    Implements IDisposable
    Private Host As HostFixture

    Public Sub New()
        ModalWindows.Answer(Sub() Host = HostFixture.OnVersion("25"))
        Host.App.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ModalWindows.Answer(Sub() Host.Dispose())
    End Sub

    <Fact>
    Public Sub AClickOnTheBrowseButtonKeepsTheChosenFilesPath()
        Host.App.ShowDetailView("Contact")
        Dim file = IO.Path.GetTempFileName()
        Dim browse = Host.LayoutControl("Fenmelix.GeneralPack.BrowseButton.Component.BrowseButton").Controls.OfType(Of Button)().Single()
        Try
            Dim opened = ModalWindows.Answer(Sub() browse.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f)
                                                                                                                                          Dim all As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(all(x)))
                                                                                                                                          all(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso Not TypeOf c.Parent Is ToolBar).Text = file
                                                                                                                                          all(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                                                                                                                      End Sub}})
            Assert.Equal({"DialogForm"}, opened)
            Assert.Equal(file, Host.App.ApplicationState.CurrentContact.Fields("TBL_CONTACT.CUST_DOCUMENT", True))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub
End Class
