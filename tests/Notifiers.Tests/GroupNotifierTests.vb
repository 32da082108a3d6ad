' 046 GroupNotifier: the icon of the first condition a field of the current group meets; designer
' asks the group field and adds its caption; right-click menu.
Imports ActHost
Imports Fenmelix.GroupNotifier.CustomComponent

''' <summary>
''' Tests the group notifier on the group detail layout. It covers the icon width shown for the
''' listed groups, a notifier with no field bound, and the redraw when a group's category changes
''' while current. It also covers the designer's field picker and caption position, and the
''' right-click menu. One test logs the host on as a user with a password. It then checks that this
''' control's picker and the general notifier's picker each ask for that password in a logon window
''' and list the group fields. Shown is the shared step: it makes a group current and returns the
''' fixture notifier's icon width, or 0 for none.
''' </summary>
<Collection("Host")>
Public Class GroupNotifierTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ' Runs before every test and clears any trial values another test left.
        TrialUsed(Nothing)
    End Sub

    Private Function Shown(ByVal index As Integer) As Integer
        Dim state = Fixture.App.ApplicationState
        ' Selecting another of the four groups first makes the next assignment a real change the
        ' notifier sees; for index 3, (3 + 1) Mod 4 = 0.
        state.CurrentGroup = state.CurrentGroupList((index + 1) Mod 4)
        state.CurrentGroup = state.CurrentGroupList(index)
        Dim n = CType(Fixture.LayoutControl(GetType(GroupNotifier).FullName), GroupNotifier)
        Return If(n.Image Is Nothing, 0, n.Image.Width)
    End Function

    <Fact>
    Public Sub IconOfTheFirstConditionTheGroupMeets()
        Assert.Equal(16, Shown(0))
        Assert.Equal(32, Shown(1))
        ' Group 2 meets no condition, so there is no image at all and Shown returns 0.
        Assert.Equal(0, Shown(2))
    End Sub

    ''' <summary>One placed with no field bound (the picker cancelled) shows nothing as the group changes.</summary>
    <Fact>
    Public Sub OneWithNoFieldShowsNothingAsTheGroupChanges()
        Dim unbound As New GroupNotifier
        ' Placed with no field bound, as when the picker is cancelled.
        Fixture.App.DetailViews("Group").PlaceLayoutControl(unbound)
        Try
            ' The fixture's notifier shows 32 for group 1, so the group change reached the layout
            ' while the unbound one stayed empty.
            Assert.Equal(32, Shown(1))
            Assert.Null(unbound.Image)
        Finally
            unbound.Parent.Controls.Remove(unbound) : unbound.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PollsTheFieldAndRedrawsWhenItChanges()
        Dim category = Fixture.App.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.CATEGORY", True)
        Dim n = CType(Fixture.LayoutControl(GetType(GroupNotifier).FullName), GroupNotifier)
        ' Group 2 starts with no icon; setting its category to Marketing must then bring the
        ' 32-pixel icon within WaitFor's default four seconds.
        Assert.Equal(0, Shown(2))
        Dim keyAccounts = Fixture.App.ApplicationState.CurrentGroup
        Try
            category.SetValue(keyAccounts, "Marketing")
            Assert.True(WaitFor(Function() n.Image IsNot Nothing AndAlso n.Image.Width = 32))
        Finally
            ' Clearing the category in Finally restores the shared data, and the icon must then go
            ' away again.
            category.SetValue(keyAccounts, Nothing)
        End Try
        Assert.True(WaitFor(Function() n.Image Is Nothing))
    End Sub

    <Fact>
    Public Sub DesignerAsksTheGroupFieldAndAddsItsCaption()
        Dim d As LayoutDesigner = Nothing
        Dim offered As String() = Nothing
        Dim seen = Answer(Sub()
                              d = New LayoutDesigner(GetType(GroupNotifier))
                              Dim h = d.Control.Handle
                          End Sub, [When]("FrmFields", Sub(f)
                                                           Dim list = Find(Of ListBox)(f, "ListBox1")
                                                           ' Captures the fields the picker offers, checked
                                                           ' below against the four group fields.
                                                           offered = list.Items.Cast(Of Object)().Select(Function(x) x.ToString()).ToArray()
                                                           list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Category")
                                                           Find(Of CheckBox)(f, "chkLabel").Checked = True
                                                           Find(Of Button)(f, "btnOK").PerformClick()
                                                       End Sub))
        Try
            Assert.Equal({"FrmFields"}, seen)
            Assert.Equal({"Category", "Created", "Description", "Group"}, offered)
            Assert.Equal("Category", CType(d.Control, GroupNotifier).GroupFieldDescriptor.DisplayName)
            Dim caption = d.Host.Container.Components.OfType(Of Act.UI.Designer.Controls.Label)().Single()
            Assert.Equal("Category", caption.Text)
            ' The caption sits to the control's left with a 20-pixel gap; for example, a control
            ' at Left 120 puts the caption's Right at 100.
            Assert.Equal(d.Control.Left - 20, caption.Right)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub

    ''' <summary>Logs the host on as the user, with a notifier (036) and a group notifier placed on the
    ''' group layout reading the pack's logon details, as the layouts of that session do.</summary>
    Private Sub SessionOf(ByVal user As String, ByVal password As String)
        Dim app = Fixture.App
        ' Changes the framework's logged-on user before the two controls are placed, so each of
        ' them reads the new session.
        HostFixture.LogOnAs(app, user, password)
        Dim category = app.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.CATEGORY", True)
        For Each placed As Control In {New Fenmelix.Notifier.CustomComponent.Notifier With {.LayoutType = Fenmelix.Notifier.CustomComponent.MyControlDesigner.LayoutType.Group, .GroupFieldDescriptor = category},
                                       New GroupNotifier With {.GroupFieldDescriptor = category}}
            ' Each control is placed, a group change is made so the control updates, and then the
            ' control is removed and disposed, leaving the layout as before.
            app.DetailViews("Group").PlaceLayoutControl(placed)
            Shown(1)
            placed.Parent.Controls.Remove(placed) : placed.Dispose()
        Next
    End Sub

    ''' <summary>The notifier's and the group notifier's field pickers ask her password in the pack's
    ''' logon window and list the fields of the framework it logged on (the notifier's designer drops it
    ''' after its pick).</summary>
    <Fact>
    Public Sub AUserWithAPasswordLogsOnInEachPickersLogonWindowAndPicksTheField()
        ' Answer for the logon window: types the password and confirms.
        Dim password = [When]("FormLogon", Sub(f)
                                               Find(Of TextBox)(f, "txtPassword").Text = "secret"
                                               Find(Of Button)(f, "btnOK").PerformClick()
                                           End Sub)
        Dim offered As New List(Of String())
        Dim category = [When]("FrmFields", Sub(f)
                                               Dim list = Find(Of ListBox)(f, "ListBox1")
                                               offered.Add(list.Items.Cast(Of Object)().Select(Function(x) x.ToString()).ToArray())
                                               ' FirstOrDefault leaves nothing selected if Category
                                               ' is missing, so the field list check below reports
                                               ' what was offered instead of throwing here.
                                               list.SelectedItem = list.Items.Cast(Of Object)().FirstOrDefault(Function(x) x.ToString() = "Category")
                                               Find(Of Button)(f, "btnOK").PerformClick()
                                           End Sub)
        Dim notifier As LayoutDesigner = Nothing, group As LayoutDesigner = Nothing
        SessionOf("Allison Mikola", "secret")
        Try
            ' The general notifier's designer first asks for the layout type; choosing rbGroup
            ' leads to the logon window and then the picker.
            Dim seen = Answer(Sub() notifier = New LayoutDesigner(GetType(Fenmelix.Notifier.CustomComponent.Notifier)),
                              [When]("frmChooseLayoutType", Sub(f)
                                                                Find(Of RadioButton)(f, "rbGroup").Checked = True
                                                                Find(Of Button)(f, "btnOK").PerformClick()
                                                            End Sub), password, category)
            ' The group notifier's designer opens only the logon window and the picker, so the
            ' list grows by two names.
            seen.AddRange(Answer(Sub() group = New LayoutDesigner(GetType(GroupNotifier)), password, category))
            Assert.Equal({"frmChooseLayoutType", "FormLogon", "FrmFields", "FormLogon", "FrmFields"}, seen)
            Assert.All(offered, Sub(fields) Assert.Equal({"Category", "Created", "Description", "Group"}, fields))
            Assert.Equal("Category", CType(notifier.Control, Fenmelix.Notifier.CustomComponent.Notifier).GroupFieldDescriptor.DisplayName)
            Assert.Equal("Category", CType(group.Control, GroupNotifier).GroupFieldDescriptor.DisplayName)
        Finally
            ' The null-conditional call skips a designer whose construction failed.
            notifier?.Surface.Dispose() : group?.Surface.Dispose()
            ' Logs back on as the other user, with an empty password, and places the controls
            ' again, so later tests run in that session.
            SessionOf("Chris Huffman", "")
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersManualAndAbout()
        Shown(0)
        Dim n = CType(Fixture.LayoutControl(GetType(GroupNotifier).FullName), GroupNotifier)
        ' The right-click goes to the icon's PictureBox of the fixture's notifier, after a group
        ' is made current.
        Dim menu = MenuOf(n, Find(Of PictureBox)(n, "PictureBox1"))
        Assert.Equal({"User's manual", "-", "About..."}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
        Assert.Equal({"FormAboutReg"}, Answer(Sub() menu.MenuItems(2).PerformClick()))
    End Sub
End Class
