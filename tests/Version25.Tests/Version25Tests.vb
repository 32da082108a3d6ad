' The launcher started on host v25, which the check of 085, a pack add-on made for v25 (Act2023) and
' later, accepts: a click on its browse button asks for a file and keeps its path in the contact's
' field, of a path longer than the field what its size allows, saying so. (Its refusal of v22 is
' tested where the launcher runs on the database's version.)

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

    ''' <summary>Clicks 085's browse button, choosing the file in the window it opens; returns the windows opened.</summary>
    Private Function ClickChoosing(ByVal file As String) As List(Of String)
        Host.App.ShowDetailView("Contact")
        Dim browse = Host.LayoutControl("Fenmelix.GeneralPack.BrowseButton.Component.BrowseButton").Controls.OfType(Of Button)().Single()
        Return ModalWindows.Answer(Sub() browse.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f)
                                                                                                                          Dim all As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(all(x)))
                                                                                                                          all(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso Not TypeOf c.Parent Is ToolBar).Text = file
                                                                                                                          all(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                                                                                                      End Sub}})
    End Function

    Private ReadOnly Property Document As Object
        Get
            Return Host.App.ApplicationState.CurrentContact.Fields("TBL_CONTACT.CUST_DOCUMENT", True)
        End Get
    End Property

    <Fact>
    Public Sub AClickOnTheBrowseButtonKeepsTheChosenFilesPath()
        Dim file = IO.Path.GetTempFileName()
        Try
            Assert.Equal({"DialogForm"}, ClickChoosing(file))
            Assert.Equal(file, Document)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub APathLongerThanTheFieldKeepsWhatItsSizeAllowsAndTheAddOnSaysHowLongItIs()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), New String("d"c, 150))
        Dim file = IO.Path.Combine(folder, "offer.pdf")
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(file, "")
        Try
            Assert.Equal({"DialogForm", "MessageBoxForm|The field Document holds at most 128 characters" & vbNewLine & "and the path of the file you selected is " & file.Length & " long." & vbNewLine & vbNewLine & "You'll need to increase the size of the field to record this path (See ACT! Tools>Define Fields menu)."}, ClickChoosing(file))
            Assert.Equal(file.Substring(0, 128), Document)
        Finally
            IO.Directory.Delete(folder, True)
        End Try
    End Sub
End Class
