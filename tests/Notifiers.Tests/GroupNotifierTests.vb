' 046 GroupNotifier: the icon of the first condition a field of the current group meets; designer
' asks the group field and adds its caption; right-click menu.
Imports ActHost
Imports Fenmelix.GroupNotifier.CustomComponent

<Collection("Host")>
Public Class GroupNotifierTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        TrialUsed(Nothing)
    End Sub

    Private Function Shown(ByVal index As Integer) As Integer
        Dim state = Fixture.App.ApplicationState
        state.CurrentGroup = state.CurrentGroupList((index + 1) Mod 4)
        state.CurrentGroup = state.CurrentGroupList(index)
        Dim n = CType(Fixture.LayoutControl(GetType(GroupNotifier).FullName), GroupNotifier)
        Return If(n.Image Is Nothing, 0, n.Image.Width)
    End Function

    <Fact>
    Public Sub IconOfTheFirstConditionTheGroupMeets()
        Assert.Equal(16, Shown(0))
        Assert.Equal(32, Shown(1))
        Assert.Equal(0, Shown(2))
    End Sub

    <Fact>
    Public Sub PollsTheFieldAndRedrawsWhenItChanges()
        Dim category = Fixture.App.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.CATEGORY", True)
        Dim n = CType(Fixture.LayoutControl(GetType(GroupNotifier).FullName), GroupNotifier)
        Assert.Equal(0, Shown(2))
        Dim keyAccounts = Fixture.App.ApplicationState.CurrentGroup
        Try
            category.SetValue(keyAccounts, "Marketing")
            Assert.True(WaitFor(Function() n.Image IsNot Nothing AndAlso n.Image.Width = 32))
        Finally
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
            Assert.Equal(d.Control.Left - 20, caption.Right)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersManualAndAbout()
        Shown(0)
        Dim n = CType(Fixture.LayoutControl(GetType(GroupNotifier).FullName), GroupNotifier)
        Dim menu = MenuOf(n, Find(Of PictureBox)(n, "PictureBox1"))
        Assert.Equal({"User's manual", "-", "About..."}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
        Assert.Equal({"FormAboutReg"}, Answer(Sub() menu.MenuItems(2).PerformClick()))
    End Sub
End Class
