' 093 LaunchButton, the old General Pack's: behind the pack's trial (clsLock). It starts only a
' harmless local command that the test names (touch on a file of its own).
<Collection("Host")>
Public Class OldLaunchButtonTests
    Implements IClassFixture(Of ButtonsFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ButtonsFixture)
        Dim fixture = launched.Host
        Me.Fixture = fixture
        fixture.App.Show()
        ' Resets the pack's trial before each test. That is why the days-left test below needs no
        ' Finally.
        PackTrialUsed(Nothing)
    End Sub

    ''' <summary>A button as a layout holds it, placed on the contact layout.</summary>
    Private Function Placed(ByVal file As String, ByVal argument As String) As Control
        ' A fresh instance of the layout button's type is created, so each test sets its own File
        ' without touching the layout's button.
        Dim button = CType(Activator.CreateInstance(Fixture.LayoutControl("Fenmelix.LaunchButton.Fenmelix.LaunchButton").GetType()), Control)
        CObj(button).File = file : CObj(button).LaunchArgument = argument
        Fixture.App.DetailViews("Contact").PlaceLayoutControl(button)
        Return button
    End Function

    <Fact>
    Public Sub ClickRunsTheFileWithItsArgumentDuringTheTrial()
        Dim done = Mark()
        Dim button = Placed("/usr/bin/touch", done)
        ' During the trial the click shows no window and runs touch on the test's own file.
        Assert.Empty(Shown(Sub() Click(button)))
        Assert.True(WaitFor(Function() IO.File.Exists(done)))
        IO.File.Delete(done)
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverTheClickSaysSoAndShowsTheRegistrationInstead()
        Dim done = Mark()
        Try
            PackTrialUsed(22)
            Dim version As String = Nothing
            Dim button = Placed("/usr/bin/touch", done)
            ' An expired trial shows the expiry message first, then the registration window. The
            ' handler reads that window's version label.
            Assert.Equal({"MessageBoxForm|The trial version has expired.", "FormAboutReg"},
                         Shown(Sub() Click(button), New Dictionary(Of String, Action(Of Form)) From {{"FormAboutReg", Sub(f) version = Find(Of Label)(f, "lblVersion").Text}}))
            Assert.Equal("Version: 4.4.0 - the trial has expired", version)
            ' WaitFor is expected to time out, because nothing was launched.
            Assert.False(WaitFor(Function() IO.File.Exists(done)))
        Finally
            PackTrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheDaysLeftOfTheTrial()
        PackTrialUsed(5)
        Dim version As String = Nothing
        ' The registration window is opened through the button's Register member rather than a
        ' click. The file and argument are left empty.
        Assert.Equal({"FormAboutReg"}, Shown(Sub() Invoke(Placed("", ""), "Register"), New Dictionary(Of String, Action(Of Form)) From {{"FormAboutReg", Sub(f) version = Find(Of Label)(f, "lblVersion").Text}}))
        ' With 5 days used, the label is expected to read 16 days left, so it counts the days
        ' remaining, not the days used.
        Assert.Equal("Version: 4.4.0 - trial: 16 days left", version)
    End Sub

    <Fact>
    Public Sub VerbsSetTheProgramAndTheFolderFromTheirDialogs()
        Dim designer = Fixture.Designer("Fenmelix.LaunchButton.Fenmelix.LaunchButton")
        ' The verbs are expected in this order, with the program verb first.
        Assert.Equal({"Program or file to open", "Folder to open"}, designer.Verbs.Cast(Of ComponentModel.Design.DesignerVerb)().Select(Function(v) v.Text).ToArray())
        Shown(Sub() designer.RunVerb("Program or file to open"), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f) ChooseFile(f, "/usr/bin/touch")}})
        Assert.Equal("/usr/bin/touch", CObj(designer.Control).File)
        ' RunFolderVerb answers the folder verb's dialog with the temp path, which then reads back
        ' unchanged as Folder.
        RunFolderVerb(designer, "Folder to open", IO.Path.GetTempPath())
        Assert.Equal(IO.Path.GetTempPath(), CObj(designer.Control).Folder)
        designer.Surface.Dispose()
    End Sub
End Class
