' The General Pack's layout controls: 123 HelpButton, 101 Panel, 076 Tab, 062 Groupbox.
<Collection("Host")>
Public Class PackControlsTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    ''' <summary>
    ''' Runs before every test: it shows the host window and clears the trial values so no trial
    ''' window gates the controls.
    ''' </summary>
    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        fixture.App.Show()
        TrialUsed(Nothing)
    End Sub

    <Fact>
    Public Sub HelpButtonClickShowsTheHelpNoteAtItsPositionAndAgainHidesIt()
        Fixture.App.ShowDetailView("Contact")
        Dim button = Fixture.LayoutControl("Fenmelix.GeneralPack.HelpButton.Component.HelpButton")
        CObj(button).HelpText = "Type the customer's code."
        CObj(button).HelpWindowPos = 1 ' BottomRight
        Click(button)
        Dim note As Control = CObj(button).HelpPanel
        Assert.True(note.Visible)
        Assert.Same(button.Parent, note.Parent)
        Assert.Equal("Type the customer's code.", Find(Of Label)(note, "lbText").Text)
        ' Worked case: a button at Left 100, Width 30 and Bottom 60 puts the note at Top 60 and
        ' Left 115, so the note's corner sits at the button's horizontal middle.
        Assert.Equal(button.Bottom, note.Top)
        Assert.Equal(button.Left + button.Width \ 2, note.Left)
        Click(button)
        Assert.False(note.Visible)
    End Sub

    <Fact>
    Public Sub HelpTextVerbEditsTheTextOnlyWhenConfirmed()
        Dim designer = Fixture.Designer("Fenmelix.GeneralPack.HelpButton.Component.HelpButton")
        CObj(designer.Control).HelpText = "Old"
        ' Each call runs the "Help Text..." verb and answers frmHelpText by replacing Old with New
        ' before clicking the named button. Only that button decides whether the new text is kept.
        Dim edit = Function(button As String) Answering(Sub() designer.RunVerb("Help Text..."), New Dictionary(Of String, Action(Of Form)) From {
            {"frmHelpText", Sub(f)
                                Assert.Equal("Old", Find(Of TextBox)(f, "txtHelpText").Text)
                                Find(Of TextBox)(f, "txtHelpText").Text = "New"
                                Find(Of Button)(f, button).PerformClick()
                            End Sub}})
        edit("btnCancel")
        Assert.Equal("Old", CObj(designer.Control).HelpText)
        Assert.Equal({"frmHelpText"}, edit("btnOK"))
        Assert.Equal("New", CObj(designer.Control).HelpText)
    End Sub

    <Fact>
    Public Sub LockedPanelOpensByItsToggleUntilTheRecordChanges()
        Fixture.App.ShowDetailView("Contact")
        Dim panel = Fixture.LayoutControl("Fenmelix.GeneralPack.Panel.Component.Panel")
        Dim field As New TextBox()
        ' A second Tab control, built from the layout control's type, shows that the lock leaves
        ' tab controls enabled while a plain TextBox is disabled.
        Dim tabs = CType(Activator.CreateInstance(Fixture.LayoutControl("Fenmelix.GeneralPack.Tab.Component.Tab").GetType()), Control)
        panel.Controls.Add(field)
        panel.Controls.Add(tabs)
        ' ShowToogleButton adds the single toggle Button. ReadonlyControls then locks the panel's
        ' children, and the toggle shows red while locked and green once opened.
        CObj(panel).ShowToogleButton = True
        CObj(panel).ReadonlyControls = True
        Dim toggle = panel.Controls.OfType(Of Button)().Single()
        Assert.False(field.Enabled)
        Assert.True(tabs.Enabled)
        Assert.Equal(Color.Red, toggle.BackColor)
        Click(toggle)
        Assert.True(field.Enabled)
        Assert.Equal(Color.Green, toggle.BackColor)
        Dim state = Fixture.App.ApplicationState
        ' Moving to another contact record locks the fields again.
        state.CurrentContact = state.CurrentContactList.Last()
        Assert.False(field.Enabled)
    End Sub

    <Fact>
    Public Sub PanelRightClickOnTheToggleShowsTheMenuThere()
        Dim panel = Fixture.LayoutControl("Fenmelix.GeneralPack.Panel.Component.Panel")
        CObj(panel).ShowToogleButton = True
        Dim toggle = panel.Controls.OfType(Of Button)().Single()
        ' The menu's SourceControl is whichever control was right-clicked, the toggle or the panel
        ' itself.
        Assert.Same(toggle, RightClick(panel, toggle).SourceControl)
        Assert.Same(panel, RightClick(panel, panel).SourceControl)
    End Sub

    <Fact>
    Public Sub TabOffersASwatchOfEachNamedColourAsTabIcons()
        Dim tab = CType(Fixture.LayoutControl("Fenmelix.GeneralPack.Tab.Component.Tab"), TabControl)
        ' Reading Handle creates the tab control's window before its image list is inspected.
        Dim handle = tab.Handle
        ' There is one swatch per named colour, keyed by name in alphabetical order, with
        ' AliceBlue first and YellowGreen at index 139.
        Assert.Equal(140, tab.ImageList.Images.Count)
        Assert.Equal("AliceBlue", tab.ImageList.Images.Keys(0))
        Assert.Equal("YellowGreen", tab.ImageList.Images.Keys(139))
        Assert.Contains("Red", tab.ImageList.Images.Keys.Cast(Of String)())
        ' Assigning a new, empty image list still leaves 140 swatches.
        CObj(tab).ImageList = New ImageList()
        Assert.Equal(140, tab.ImageList.Images.Count)
    End Sub

    <Fact>
    Public Sub TabClickOnceTheTrialIsOverShowsTheRegistrationAndGoesBackToTheFirstTab()
        Dim tab = CType(Fixture.LayoutControl("Fenmelix.GeneralPack.Tab.Component.Tab"), TabControl)
        tab.TabPages.Add("First") : tab.TabPages.Add("Second")
        tab.SelectedIndex = 1
        ' With a fresh trial, a click opens no window and leaves the second tab selected.
        Assert.Empty(Answering(Sub() Click(tab)))
        Assert.Equal(1, tab.SelectedIndex)
        Try
            TrialUsed(22)
            ' At 22 days the trial window and then the registration window open, and the selection
            ' goes back to index 0.
            Assert.Equal({"FormTrial", "FormAboutReg"}, Answering(Sub() Click(tab)))
            Assert.Equal(0, tab.SelectedIndex)
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub GroupboxResetClearsTheFieldsInTheBoxAndSavesTheRecord()
        Fixture.App.ShowDetailView("Group")
        Dim box = Fixture.LayoutControl("Fenmelix.GeneralPack.Groupbox.Component.Groupbox")
        Assert.Equal(Color.Transparent, box.BackColor)
        ' The first group memo control is given a value through UpdateValue and then moved into
        ' the box, so the reset button covers it.
        Dim memo = Fixture.App.DetailViews("Group").PanelDetail.Controls.OfType(Of Act.Framework.ComponentModel.GroupMemoControl)().First()
        Dim group = Fixture.App.ApplicationState.CurrentGroup
        memo.Text = "Key accounts"
        memo.UpdateValue()
        box.Controls.Add(memo)
        CObj(box).ShowResetButton = True
        Click(box.Controls.OfType(Of Button)().Single(Function(b) b.Text = "X"))
        Assert.Equal("", memo.Text)
        ' The record's Description field reads empty too, so the reset also stored the cleared
        ' value.
        Assert.Equal("", CStr(group.Fields("Description")))
    End Sub

    <Fact>
    Public Sub GroupboxRightClickOnTheResetButtonShowsTheMenuThereAndFreesTheLastMenu()
        Dim box = Fixture.LayoutControl("Fenmelix.GeneralPack.Groupbox.Component.Groupbox")
        CObj(box).ShowResetButton = True
        Dim reset = box.Controls.OfType(Of Button)().Single(Function(b) b.Text = "X")
        Dim first = RightClick(box, reset)
        Assert.Same(reset, first.SourceControl)
        ' The menu is Online help, a separator and About.... A second right-click builds a new
        ' menu and empties the first one's items.
        Assert.Equal({"Online help", "-", "About..."}, first.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
        Assert.Same(box, RightClick(box, box).SourceControl)
        Assert.Empty(first.MenuItems) ' freed with its items
    End Sub
End Class
