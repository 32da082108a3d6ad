' 029 InformationBar: a field of the current contact, company or group shown in a closable bar with
' its icon and colours; right-click menu; designer asks the layout type and the field.
Imports ActHost
Imports Fenmelix.InformationBar
Imports Fenmelix.InformationBar.CustomComponent

<Collection("Host")>
Public Class InformationBarTests
    Implements IClassFixture(Of HostFixture)

    ''' <summary>
    ''' Shared host from the "Host" collection: every test reads and changes the same application
    ''' state, so the tests that change it put it back in Finally.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ' xUnit builds a new instance for each test, so this call runs before every test; the
        ' tests that set a trial age also pass Nothing again in Finally.
        TrialUsed(Nothing)
    End Sub

    Private Sub Show(ByVal index As Integer)
        Dim state = Fixture.App.ApplicationState
        ' Moving to another of the first three contacts first makes the change of current contact
        ' take effect even when index is already current; (index + 1) Mod 3 sends 0 via 1, 1 via 2
        ' and 2 via 0.
        state.CurrentContact = state.CurrentContactList((index + 1) Mod 3)
        state.CurrentContact = state.CurrentContactList(index)
    End Sub

    ''' <summary>Whether the control itself is shown (Visible also asks its parents).</summary>
    Private Shared Function Own(ByVal c As Control) As Boolean
        ' Reads the private field by reflection, so the check holds even while a parent is hidden;
        ' if the field is absent, GetField returns Nothing and GetValue throws
        ' NullReferenceException.
        Return CBool(GetType(Control).GetField("is_visible", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c))
    End Function

    Private Function Bar(ByVal c As Control) As InfoBar
        ' Nothing when no InfoBar child exists, which is the empty-field case; SingleOrDefault
        ' throws if there are two.
        Return c.Controls.OfType(Of InfoBar)().SingleOrDefault()
    End Function

    Private Function Place(ByVal ParamArray settings As Action(Of InformationBar)()) As InformationBar
        ' Defaults to the contact layout and the job-title field; the settings run afterwards, so
        ' each caller can override any of these before placement.
        Dim b As New InformationBar With {.LayoutType = MyControlDesigner.LayoutType.Contact, .Size = New Size(300, 26),
            .ContactFieldDescriptor = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.JOBTITLE", True)}
        For Each s In settings : s(b) : Next
        ' The caller owns the returned control and must remove and dispose it, as each test does
        ' in Finally.
        Fixture.App.DetailViews("Contact").PlaceLayoutControl(b)
        Return b
    End Function

    <Fact>
    Public Sub ShowsTheFieldWithItsIconAndColoursAndHidesWhenEmpty()
        ' Uses the control that the fixture's layout already holds under this type's full name,
        ' not one built by Place.
        Dim launched = Fixture.LayoutControl(GetType(InformationBar).FullName)
        Show(1)
        Assert.True(Own(launched))
        ' With contact 1 the bar holds this text, the Information icon and the Info system colour.
        Assert.Equal("Call before visiting", Bar(launched).InfoText)
        Assert.Equal(CInt(InfoBarCtrl.IconIndex.Information), Find(Of Label)(launched, "lblImage").ImageIndex)
        Assert.Equal(SystemColors.Info, Find(Of Label)(launched, "lblImage").BackColor)
        Show(0)
        ' Contact 0's field is empty, so the control hides and no InfoBar child is left.
        Assert.False(Own(launched))
        Assert.Null(Bar(launched))
    End Sub

    <Fact>
    Public Sub CloseOrClickHidesTheBarUntilTheNextRecord()
        Dim launched = Fixture.LayoutControl(GetType(InformationBar).FullName)
        Show(1)
        ' OnClick is protected, so it is invoked by reflection to click the close link.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find(Of LinkLabel)(launched, "cmdExit"), {EventArgs.Empty})
        Assert.False(Own(launched))
        ' Returning to contact 1 (by way of contact 2) shows the bar again, so closing it lasts
        ' only until the next record.
        Show(1)
        Assert.True(Own(launched))
        ' A left click on the text hides the bar just as the close link does.
        Press(Find(Of Control)(launched, "lblInfo"), MouseButtons.Left)
        Assert.False(Own(launched))
    End Sub

    <Fact>
    Public Sub RightClickOffersManualAndAbout()
        Dim b = Place()
        Try
            Show(0)
            Dim menu = MenuOf(b, Find(Of Control)(b, "lblInfo"))
            Assert.Equal({"User's manual", "-", "About..."}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
            ' The third item, after the separator, is "About..." and is expected to open only
            ' FormAboutReg.
            Assert.Equal({"FormAboutReg"}, Answer(Sub() menu.MenuItems(2).PerformClick()))
        Finally
            ' The control is taken out of the detail view before it is disposed, so the view holds
            ' no disposed control.
            b.Parent.Controls.Remove(b) : b.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverTheBarAsksToRegister()
        ' The trial age is set before Place, so the control already sees the trial as over when it
        ' loads; 22 days is past the trial here, as the asserted message shows.
        TrialUsed(22)
        Dim b = Place()
        Try
            Show(0)
            Assert.Equal("Trial period is over. Click to register to continue.", Bar(b).InfoText)
        Finally
            b.Parent.Controls.Remove(b) : b.Dispose() : TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ACustomIconFileOverridesTheIconAndAMissingOneFallsBack()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "infobar-icon.png")
        ' A 20-pixel-wide image lets the width assertion tell the custom file apart from the
        ' built-in icons.
        Using bmp As New Bitmap(20, 20) : bmp.Save(file) : End Using
        Dim custom = Place(Sub(x) x.CustomIcon = file)
        ' Appending ".none" names a file that does not exist, and the Globe icon is set so that
        ' the fallback can be recognised.
        Dim missing = Place(Sub(x) x.CustomIcon = file & ".none", Sub(x) x.Icon = InfoBarCtrl.IconIndex.Globe)
        Try
            Show(0)
            Assert.Equal(20, Find(Of Label)(custom, "lblImage").Image.Width)
            Assert.Equal(CInt(InfoBarCtrl.IconIndex.Globe), Find(Of Label)(missing, "lblImage").ImageIndex)
        Finally
            For Each b In {custom, missing} : b.Parent.Controls.Remove(b) : b.Dispose() : Next
        End Try
    End Sub

    ''' <summary>The strip itself (also 110's): a left click on it is a click, a right click goes to
    ''' InfoBarMouseDown, and its close link hides it.</summary>
    <Fact>
    Public Sub TheStripTellsClicksFromRightClicksAndItsCloseLinkHidesIt()
        ' The strip starts hidden so that ShowInfo has a visible effect; the owner form is shown
        ' so that the controls are created, and Using disposes both.
        Using owner As New Form, strip As New InfoBar With {.Visible = False}
            owner.Controls.Add(strip) : owner.Show()
            Dim seen As New List(Of String)
            AddHandler strip.InfoClick, Sub() seen.Add("click")
            AddHandler strip.InfoBarMouseDown, Sub() seen.Add("right")
            strip.ShowInfo()
            Assert.True(Own(strip))
            Press(Find(Of Control)(strip, "lblInfo"), MouseButtons.Left)
            Press(Find(Of Control)(strip, "lblImage"), MouseButtons.Right)
            ' The exact sequence proves that the left press raised only InfoClick and the right
            ' press only InfoBarMouseDown.
            Assert.Equal({"click", "right"}, seen)
            Dim close = Find(Of LinkLabel)(strip, "cmdExit")
            ' OnLinkClicked is protected, so it is invoked by reflection with the strip's first
            ' link.
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(close, {New LinkLabelLinkClickedEventArgs(close.Links(0))})
            Assert.False(Own(strip))
        End Using
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksTheLayoutTypeAndTheField()
        ' d is assigned inside the action that is passed to Answer, so it is set once Answer
        ' returns.
        Dim d As LayoutDesigner = Nothing
        Dim seen = Answer(Sub() d = New LayoutDesigner(GetType(InformationBar)),
                          [When]("frmChooseLayoutType", Sub(f)
                                                            Find(Of RadioButton)(f, "rbGroup").Checked = True
                                                            Find(Of Button)(f, "btnOK").PerformClick()
                                                        End Sub),
                          [When]("FrmFields", Sub(f)
                                                  Dim list = Find(Of ListBox)(f, "ListBox1")
                                                  ' First throws if the list has no item named
                                                  ' "Category".
                                                  list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Category")
                                                  Find(Of Button)(f, "btnOK").PerformClick()
                                              End Sub))
        Try
            Assert.Equal({"frmChooseLayoutType", "FrmFields"}, seen)
            Dim b = CType(d.Control, InformationBar)
            Assert.Equal(MyControlDesigner.LayoutType.Group, b.LayoutType)
            Assert.Equal("Category", b.GroupFieldDescriptor.DisplayName)
            ' The designer label joins "InformationBar: " with the chosen field's display name.
            Assert.Equal("InformationBar: Category", Find(Of Label)(b, "lblLayout").Text)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub
End Class
