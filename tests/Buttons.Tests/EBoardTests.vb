' 114 EBoard: a field of the current record on a segment display (the layout binds it to Title).
Imports ActHost
Imports Act.Framework.ComponentModel

<Collection("Host")>
Public Class EBoardTests
    Implements IClassFixture(Of ButtonsFixture)

    ''' <summary>
    ''' The host launched once by the shared ButtonsFixture; each test reaches the app, its layout
    ''' controls and the contact list through it.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture

    ''' <summary>
    ''' Runs before every test. It shows the contact detail view whose layout holds the board, and
    ''' ends the trial state with TrialUsed(Nothing). It also turns scrolling off so DisplayText
    ''' holds the whole value at once.
    ''' </summary>
    Public Sub New(ByVal launched As ButtonsFixture)
        Dim fixture = launched.Host
        Me.Fixture = fixture
        fixture.App.Show()
        fixture.App.ShowDetailView("Contact")
        TrialUsed(Nothing)
        ' CObj makes the access late-bound, so the test needs no compile-time reference to the
        ' board's type; every component property below is reached this way.
        CObj(Board).TextScroll = False
    End Sub

    ''' <summary>
    ''' Looked up afresh on each access by the component's full type name, not cached.
    ''' </summary>
    Private ReadOnly Property Board As Control
        Get
            Return Fixture.LayoutControl("Fenmelix.GeneralPack.Eboard.Component.EBoard")
        End Get
    End Property

    ''' <summary>
    ''' Makes the contact at that position of the current list the current one, which the board
    ''' follows.
    ''' </summary>
    Private Sub Show(ByVal index As Integer)
        Dim state = Fixture.App.ApplicationState
        state.CurrentContact = state.CurrentContactList(index)
    End Sub

    <Fact>
    Public Sub ShowsTheFieldOfTheCurrentRecord()
        ' Records 1 and 2 are expected to hold the titles "Sales Manager" and "Buyer"; switching
        ' between them checks the board refreshes on each change of record.
        Show(1)
        Assert.Equal("Sales Manager", CObj(Board).DisplayText)
        Show(2)
        Assert.Equal("Buyer", CObj(Board).DisplayText)
    End Sub

    <Fact>
    Public Sub ScrollingTextEntersFromTheRightOneCharacterATick()
        CObj(Board).TextScroll = True
        ' 3 is the speed the trailing comment names VeryFast, so the frames appear well within the
        ' eight-second wait.
        CObj(Board).TextScrollingSpeed = 3 ' VeryFast
        Try
            ' Showing record 1 then record 2 makes "Buyer" the text that scrolls in.
            Show(1) : Show(2)
            Dim seen As New HashSet(Of String)
            ' WaitFor polls every 50 ms, pumping messages. It collects each frame of DisplayText
            ' until it has seen a tail such as "uyer", the padded "   Buyer" and the single "r",
            ' or until eight seconds pass.
            Assert.True(WaitFor(Function()
                                    seen.Add(CStr(CObj(Board).DisplayText))
                                    Return seen.Contains("uyer") AndAlso seen.Contains("   Buyer") AndAlso seen.Contains("r")
                                End Function, 8))
            ' Every frame must be empty, "Buyer" with only blanks around it, or a tail of "Buyer";
            ' any frame from "Sales Manager" fails here.
            Assert.All(seen, Sub(s) Assert.True(s = "" OrElse s.Trim() = "Buyer" OrElse "Buyer".EndsWith(s), s))
        Finally
            ' Switched back off even on failure, since the class fixture shares the same board
            ' with the next test.
            CObj(Board).TextScroll = False
        End Try
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverItAsksToRegisterAndAClickShowsTheRegistration()
        Try
            ' After 22 days of use the component is past its trial, as the expected "Click to
            ' register" text shows.
            TrialUsed(22)
            Show(1)
            Assert.Equal("Click to register", CObj(Board).DisplayText)
            ' The click must open exactly one window, the registration form, and nothing else.
            Assert.Equal({"FormAboutReg"}, Shown(Sub() Click(Board)))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub DoubleClickEditsTheValueAndSavesIt()
        Show(1)
        Dim edit As Form = Nothing
        ' OnDoubleClick is protected, so reflection raises the double-click without a real mouse.
        Shown(Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Board, {EventArgs.Empty}),
              New Dictionary(Of String, Action(Of Form)) From {{"frmTextbox", Sub(f)
                                                                                  ' Kept so the test can check afterwards that the
                                                                                  ' closed window was disposed.
                                                                                  edit = f
                                                                                  ' The edit window is expected to hold exactly one
                                                                                  ' TextBox; Single throws otherwise.
                                                                                  f.Controls.OfType(Of TextBox)().Single().Text = "Director"
                                                                                  f.DialogResult = DialogResult.OK
                                                                              End Sub}})
        ' The board shows the saved value as soon as the dialog closes.
        Assert.Equal("Director", CObj(Board).DisplayText)
        ' The edit window is released once closed.
        Assert.True(edit.IsDisposed)
    End Sub

    <Fact>
    Public Sub PlacedOnALayoutInTheDesignerItAsksTheFieldToShow()
        ' Assigned inside the Shown command because placing the control on the layout is what
        ' opens the field window.
        Dim designer As LayoutDesigner = Nothing
        Dim seen = Shown(Sub() designer = New LayoutDesigner(Board.GetType(), Fixture.App.DetailViews("Contact")), New Dictionary(Of String, Action(Of Form)) From {
            {"FormFields", Sub(f)
                               Dim list = Find(Of ListBox)(f, "ListBox1")
                               ' Choosing Birth Date from the fields offered binds the new board
                               ' to that field.
                               list.SelectedItem = list.Items.Cast(Of DBFieldDescriptor)().Single(Function(x) x.DisplayName = "Birth Date")
                               Find(Of Button)(f, "btnOK").PerformClick()
                           End Sub}})
        Try
            Assert.Equal({"FormFields"}, seen)
            Assert.Equal("TBL_CONTACT.BIRTH_DATE", CType(CObj(designer.Control).FieldDescriptor, DBFieldDescriptor).Name)
            ' A Birth Date field gives a board ten characters wide.
            Assert.Equal(10, CObj(designer.Control).NumberOfCharacters)
        Finally
            ' The designer surface is disposed even when an assertion fails.
            designer.Surface.Dispose()
        End Try
    End Sub
End Class
