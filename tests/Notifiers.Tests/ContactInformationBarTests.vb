' 018 ContactInformationBar: a field of the current contact in a closable bar (029's InfoBarCtrl);
' right-click menu; designer asks the contact field and adds its caption.
Imports ActHost
Imports Fenmelix.InformationBar
Imports Fenmelix.Contact_InformationBar

''' <summary>
''' Tests the contact information bar on the contact detail layout. Switching the current contact
''' must show that contact's field in a single InfoBar child and dispose the bar it replaces. It
''' must also show again a bar the user closed. The designer must open its field picker once, even
''' when the control's window is recreated, and the right-click menu must offer the manual and
''' About. Private WinForms members are reached by reflection, so flags can be read and clicks
''' raised without a window on screen.
''' </summary>
<Collection("Host")>
Public Class ContactInformationBarTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ' Runs before every test and clears any trial values another test left.
        TrialUsed(Nothing)
    End Sub

    Private ReadOnly Property Launched As ContactInformationBar
        Get
            Return CType(Fixture.LayoutControl(GetType(ContactInformationBar).FullName), ContactInformationBar)
        End Get
    End Property

    Private Sub Show(ByVal index As Integer)
        Dim state = Fixture.App.ApplicationState
        ' Selecting another of the three listed contacts first makes the next assignment a real
        ' change; for index 2, (2 + 1) Mod 3 = 0.
        state.CurrentContact = state.CurrentContactList((index + 1) Mod 3)
        state.CurrentContact = state.CurrentContactList(index)
    End Sub

    Private Shared Function Own(ByVal c As Control) As Boolean
        ' Reads the private is_visible field, the flag set on the control itself; unlike Visible,
        ' it does not turn false just because a parent is not shown.
        Return CBool(GetType(Control).GetField("is_visible", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c))
    End Function

    <Fact>
    Public Sub ShowsTheContactsFieldInTheBar()
        Show(2)
        ' Contact 2's field reads Buyer and contact 0's reads President; Single also fails if the
        ' old bar were kept beside the new one.
        Assert.Equal("Buyer", Launched.Controls.OfType(Of InfoBar)().Single().InfoText)
        Show(0)
        Assert.Equal("President", Launched.Controls.OfType(Of InfoBar)().Single().InfoText)
        Assert.True(Own(Launched))
    End Sub

    <Fact>
    Public Sub TheNextContactDisposesTheBarItReplaces()
        Show(0)
        ' Keeps the first bar so that, after the contact changes, it can be checked as disposed
        ' and not merely taken out of Controls.
        Dim old = Launched.Controls.OfType(Of InfoBar)().Single()
        Show(1)
        Assert.True(old.IsDisposed)
    End Sub

    <Fact>
    Public Sub CloseHidesTheBarUntilTheNextContact()
        Show(0)
        ' Raises the cmdExit link's click through the protected OnClick, as a mouse click would,
        ' without the link needing to be on screen.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find(Of LinkLabel)(Launched, "cmdExit"), {EventArgs.Empty})
        Assert.False(Own(Launched))
        Show(1)
        ' The next contact change must make the bar visible again.
        Assert.True(Own(Launched))
    End Sub

    <Fact>
    Public Sub RightClickOffersManualAndAbout()
        Show(0)
        ' Here the right-click goes to the lblInfo label inside the bar rather than to the bar
        ' itself.
        Dim menu = MenuOf(Launched, Find(Of Control)(Launched, "lblInfo"))
        Assert.Equal({"User's manual", "-", "About..."}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
        Assert.Equal({"FormAboutReg"}, Answer(Sub() menu.MenuItems(2).PerformClick()))
    End Sub

    <Fact>
    Public Sub DesignerAsksTheContactFieldAndAddsItsCaption()
        Dim d As LayoutDesigner = Nothing
        Dim seen = Answer(Sub()
                              d = New LayoutDesigner(GetType(ContactInformationBar))
                              ' Reading Handle creates the window inside the answered action, so
                              ' the picker it opens is answered by the handler below.
                              Dim h = d.Control.Handle
                          End Sub, [When]("FrmFields", Sub(f)
                                                           Dim list = Find(Of ListBox)(f, "ListBox1")
                                                           ' Picks Title and ticks chkLabel so a caption label
                                                           ' is added, then confirms.
                                                           list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Title")
                                                           Find(Of CheckBox)(f, "chkLabel").Checked = True
                                                           Find(Of Button)(f, "btnOK").PerformClick()
                                                       End Sub))
        Try
            Assert.Equal({"FrmFields"}, seen)
            Assert.Equal("Title", CType(d.Control, ContactInformationBar).ContactFieldDescriptor.DisplayName)
            Assert.Equal("Title", d.Host.Container.Components.OfType(Of Act.UI.Designer.Controls.Label)().Single().Text)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DesignerAsksTheFieldOnceWhenTheBarsWindowIsRecreated()
        Dim d As LayoutDesigner = Nothing
        Dim seen = Answer(Sub()
                              d = New LayoutDesigner(GetType(ContactInformationBar))
                              ' Calls the protected RecreateHandle, which destroys and creates the
                              ' window again. No answers are passed, so Answer simply closes each
                              ' picker, and the assert counts them.
                              GetType(Control).GetMethod("RecreateHandle", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d.Control, Nothing)
                          End Sub)
        ' The surface is disposed before the assert, so a failed assert leaves no designer behind.
        d.Surface.Dispose()
        Assert.Equal({"FrmFields"}, seen)
    End Sub
End Class
