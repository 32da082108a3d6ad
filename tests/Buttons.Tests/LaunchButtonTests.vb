' 097 Groupbox and 096 the pack's LaunchButton. The launch button starts only a harmless local
' command that the test names (touch on a file of its own).
Imports System.ComponentModel
Imports System.Windows.Forms.Design

''' <summary>
''' Every class here is in the "Host" collection, so xUnit runs its tests one after another and not
''' alongside other host tests. xUnit also builds a new instance for each test, so the constructor
''' runs before every test.
''' </summary>
<Collection("Host")>
Public Class LaunchButtonTests
    Implements IClassFixture(Of ButtonsFixture)

    Private ReadOnly Fixture As HostFixture

    ''' <summary>
    ''' Runs before each test. It shows the host window and calls TrialUsed(Nothing), as the Finally
    ''' blocks do, so a test that ended the trial does not carry that into the next one.
    ''' </summary>
    Public Sub New(ByVal launched As ButtonsFixture)
        Dim fixture = launched.Host
        Me.Fixture = fixture
        fixture.App.Show()
        TrialUsed(Nothing)
    End Sub

    <Fact>
    Public Sub GroupboxTakesLayoutFieldsIntoItInTheDesigner()
        Fixture.App.ShowDetailView("Group")
        Dim box = Fixture.LayoutControl("Fenmelix.Groupbox.CustomComponent.Groupbox")
        ' The pick list field is the first such control under the groupbox's parent, so it sits on
        ' the layout beside the box rather than inside it.
        Dim field = box.Parent.Controls.OfType(Of Act.UI.PickList.LayoutPickListControl)().First()
        ' On a design surface of its own: Mono's ParentControlDesigner can't initialize a new component,
        ' which the layout designer stand-in asks.
        Dim surface As New Design.DesignSurface(GetType(Form))
        Dim host = CType(surface.GetService(GetType(Design.IDesignerHost)), Design.IDesignerHost)
        ' A fresh instance of the groupbox's type is made through the host. That way GetDesigner
        ' returns the ParentControlDesigner this surface attached.
        Dim designed = CType(host.CreateComponent(box.GetType()), Control)
        ' CanParent being True means a pick list field can be dropped into the group. The
        ' descriptor checks expect Dock hidden from the property grid and Text still offered.
        Assert.True(CType(host.GetDesigner(designed), ParentControlDesigner).CanParent(field))
        Assert.Null(TypeDescriptor.GetProperties(designed)("Dock"))
        Assert.NotNull(TypeDescriptor.GetProperties(designed)("Text"))
        surface.Dispose()
    End Sub

    Private ReadOnly Property Launch As Control
        Get
            ' Launch is read from the layout again on every use. SetUp's values therefore land on
            ' the button that the layout actually holds.
            Return Fixture.LayoutControl("Fenmelix.GeneralPack.LaunchButton.Component.LaunchButton")
        End Get
    End Property

    Private Sub SetUp(ByVal file As String, ByVal argument As String, ByVal folder As String)
        ' Launch is typed Control, so File, LaunchArgument and Folder are set late bound through
        ' CObj.
        CObj(Launch).File = file : CObj(Launch).LaunchArgument = argument : CObj(Launch).Folder = folder
    End Sub

    <Fact>
    Public Sub LaunchButtonClickRunsTheFileWithItsArgumentBeforeTheFolder()
        Dim done = Mark()
        ' A valid File is given together with an existing Folder. The test expects touch to run
        ' and no window to appear, so the file takes precedence over the folder.
        SetUp("/usr/bin/touch", done, IO.Path.GetTempPath())
        Assert.Empty(Shown(Sub() Click(Launch)))
        ' The command runs apart from the click, so the new file is polled for. It is then deleted
        ' so no temp file stays behind.
        Assert.True(WaitFor(Function() IO.File.Exists(done)))
        IO.File.Delete(done)
    End Sub

    <Fact>
    Public Sub LaunchButtonTellsWhichOneItCannotOpen()
        ' Mark() gives a path no file has yet, so a missing File must be reported by name. An
        ' empty File with a missing Folder reports the folder instead. With Nothing and an empty
        ' folder, the click is expected to show nothing at all.
        SetUp(Mark(), "", Nothing)
        Assert.Equal({"MessageBoxForm|Unable to locate the program/document to open."}, Shown(Sub() Click(Launch)))
        SetUp("", "", Mark())
        Assert.Equal({"MessageBoxForm|Unable to locate the folder to open."}, Shown(Sub() Click(Launch)))
        SetUp(Nothing, "", "")
        Assert.Empty(Shown(Sub() Click(Launch)))
    End Sub

    <Fact>
    Public Sub LaunchButtonStartsNothingOnceTheTrialIsOver()
        Dim done = Mark()
        SetUp("/usr/bin/touch", done, "")
        Try
            TrialUsed(22)
            ' With the trial over, only FormTrial is shown. WaitFor is expected to give up,
            ' proving touch never ran.
            Assert.Equal({"FormTrial"}, Shown(Sub() Click(Launch)))
            Assert.False(WaitFor(Function() IO.File.Exists(done)))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub LaunchButtonVerbsSetTheFileAndTheFolderFromTheirDialogs()
        Dim designer = Fixture.Designer(Launch.GetType().FullName)
        ' The verb opens a file dialog, seen as "DialogForm", which ChooseFile answers with the
        ' path.
        Shown(Sub() designer.RunVerb("Select the program or file to open..."), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f) ChooseFile(f, "/usr/bin/touch")}})
        Assert.Equal("/usr/bin/touch", CObj(designer.Control).File)
        RunFolderVerb(designer, "Select the folder to open...", IO.Path.GetTempPath())
        Assert.Equal(IO.Path.GetTempPath(), CObj(designer.Control).Folder)
        ' Each designer here brings its own surface, which the test disposes once it is done.
        designer.Surface.Dispose()
    End Sub
End Class
