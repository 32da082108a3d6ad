' 023 EBoard, the old General Pack's: a contact, company or group field on a segment display (the
' layout binds it to the contact's Title).
Imports ActHost
Imports Fenmelix.Eboard.CustomComponent

<Collection("Host")>
Public Class OldEBoardTests
    Implements IClassFixture(Of ButtonsFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ButtonsFixture)
        Dim fixture = launched.Host
        Me.Fixture = fixture
        fixture.App.Show()
        fixture.App.ShowDetailView("Contact")
        ' Scrolling is off by default in each test, so DisplayText holds the whole value at once.
        Board.Scroll = False
    End Sub

    Private ReadOnly Property Board As EBoard
        Get
            ' The board is looked up on the layout by its type name on every use.
            Return CType(Fixture.LayoutControl(GetType(EBoard).FullName), EBoard)
        End Get
    End Property

    Private Sub Show(ByVal index As Integer)
        Dim state = Fixture.App.ApplicationState
        state.CurrentContact = state.CurrentContactList(index)
    End Sub

    <Fact>
    Public Sub ShowsTheFieldOfTheCurrentContact()
        Show(1)
        ' The board is bound to the contact's Title, so switching contact changes its text.
        Assert.Equal("Sales Manager", Board.DisplayText)
        Show(2)
        Assert.Equal("Buyer", Board.DisplayText)
    End Sub

    <Fact>
    Public Sub ScrollingTextEntersFromTheRightOneCharacterATick()
        Board.Scroll = True
        Board.ScrollingSpeed = EBoard.Speed.Fast
        Try
            Show(1) : Show(2)
            ' Right after the contact switch with scrolling on, the display is expected empty.
            Assert.Equal("", Board.DisplayText)
            Dim seen As New List(Of String)
            Assert.True(WaitFor(Function()
                                    ' Only changes of DisplayText are recorded, so seen holds one
                                    ' entry per tick. Polling stops once "r" appears.
                                    If seen.LastOrDefault() <> Board.DisplayText Then seen.Add(Board.DisplayText)
                                    Return seen.Contains("r")
                                End Function, 8))
            ' The text enters from the right. It starts as "Buyer" behind ten spaces, and each
            ' tick drops one space.
            Assert.Equal({"          Buyer", "         Buyer"}, seen.Take(2))
            ' After it is fully shown, one leading character goes each tick: "Buyer", then "uyer",
            ' down to "r".
            Assert.Equal({"Buyer", "uyer", "yer", "er", "r"}, seen.Skip(seen.Count - 5))
        Finally
            ' Finally turns scrolling off so later tests see whole values.
            Board.Scroll = False
        End Try
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksTheLayoutTypeAndTheField()
        Dim designer As LayoutDesigner = Nothing
        Dim seen = Shown(Sub() designer = New LayoutDesigner(GetType(EBoard)), New Dictionary(Of String, Action(Of Form)) From {
            {"frmChooseLayoutType", Sub(f)
                                        Find(Of RadioButton)(f, "rbCompany").Checked = True
                                        Find(Of Button)(f, "btnOK").PerformClick()
                                    End Sub},
            {"FrmFields", Sub(f)
                              Dim list = Find(Of ListBox)(f, "ListBox1")
                              list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Industry")
                              Find(Of Button)(f, "btnOK").PerformClick()
                          End Sub}})
        Try
            Assert.Equal({"frmChooseLayoutType", "FrmFields"}, seen)
            Dim board = CType(designer.Control, EBoard)
            Assert.Equal(MyControlDesigner.LayoutType.Company, board.LayoutType)
            Assert.Equal("Industry", board.CompanyFieldDescriptor.DisplayName)
            ' A board created in the designer is expected to default to Medium speed.
            Assert.Equal(EBoard.Speed.Medium, board.ScrollingSpeed)
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CancelledInTheDesignerItBindsNoFieldAndReleasesBothDialogs()
        Dim designer As LayoutDesigner = Nothing
        Dim dialogs As New List(Of Form)
        Dim seen = Shown(Sub() designer = New LayoutDesigner(GetType(EBoard)), New Dictionary(Of String, Action(Of Form)) From {
            {"frmChooseLayoutType", Sub(f)
                                        dialogs.Add(f)
                                        ' OK is pressed without choosing a layout type, and the
                                        ' field chooser still opens.
                                        Find(Of Button)(f, "btnOK").PerformClick()
                                    End Sub},
            {"FrmFields", Sub(f)
                              dialogs.Add(f)
                              ' Closing the field chooser binds no field. Both dialogs are
                              ' expected to be disposed afterwards, not only hidden.
                              Find(Of Button)(f, "btnClose").PerformClick()
                          End Sub}})
        Try
            Assert.Equal({"frmChooseLayoutType", "FrmFields"}, seen)
            Assert.Null(CType(designer.Control, EBoard).ContactFieldDescriptor)
            Assert.All(dialogs, Sub(f) Assert.True(f.IsDisposed, f.Name))
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub
End Class
