' 129 CompanyNotifier: the icon of the first condition a field of the current company meets, checked
' each second; designer asks the company field and adds its caption; right-click menu.
Imports ActHost
Imports Fenmelix.Company_Notifier.CustomComponent

''' <summary>
''' Tests the company notifier that the shared host fixture placed on the company detail layout. The
''' tests switch the current company and compare the width of the icon it shows: 16 or 32 pixels, or
''' 0 for no image. They also drive the notifier's designer and its right-click menu through the
''' dialog helpers. Modal windows are answered by form type name while an action runs, and each test
''' checks the list of windows it saw. Tests that change a field value, the trial or the layout put
''' it back in a Finally block.
''' </summary>
<Collection("Host")>
Public Class CompanyNotifierTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ' xUnit builds a new instance for each test, so the trial's first- and last-run values are
        ' cleared before every test, including any a failed test left behind.
        TrialUsed(Nothing)
    End Sub

    Private ReadOnly Property Notifier As CompanyNotifier
        Get
            ' The control the fixture placed on the layout, looked up by its type's full name;
            ' CType throws if another type is registered under that name.
            Return CType(Fixture.LayoutControl(GetType(CompanyNotifier).FullName), CompanyNotifier)
        End Get
    End Property

    Private Function Show(ByVal index As Integer) As Act.Framework.Companies.Company
        Dim state = Fixture.App.ApplicationState
        ' Selecting the other of the two companies first makes the next assignment a real change,
        ' so the notifier refreshes even when index is already current: (0 + 1) Mod 2 = 1 and (1 +
        ' 1) Mod 2 = 0.
        state.CurrentCompany = state.CurrentCompanyList((index + 1) Mod 2)
        state.CurrentCompany = state.CurrentCompanyList(index)
        Return state.CurrentCompany
    End Function

    Private Function Shown() As Integer
        ' Turning a missing image into 0 lets each test compare one integer, with 16 and 32
        ' telling the two icon sizes apart.
        Return If(Notifier.Image Is Nothing, 0, Notifier.Image.Width)
    End Function

    <Fact>
    Public Sub IconOfTheFirstConditionMetOrTheNoConditionIcon()
        Show(0)
        Assert.Equal(32, Shown())
        Show(1)
        Assert.Equal(16, Shown())
    End Sub

    <Fact>
    Public Sub ChecksTheFieldEachSecond()
        Dim revenue = Fixture.App.ActFramework.Companies.GetCompanyFieldDescriptor("TBL_COMPANY.REVENUE", True)
        Dim circle = Show(1)
        Try
            ' Setting revenue to 2000000 must bring the 32-pixel icon within WaitFor's default
            ' four seconds with no company change, so only the notifier's own periodic check can
            ' do it.
            revenue.SetValue(circle, 2000000)
            Assert.True(WaitFor(Function() Shown() = 32))
        Finally
            ' Restoring 380000 in Finally keeps the shared data intact even if the first wait
            ' fails; the icon must then fall back to 16.
            revenue.SetValue(circle, 380000)
        End Try
        Assert.True(WaitFor(Function() Shown() = 16))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverItShowsNoIcon()
        ' A first run 22 days ago is the trial state this test treats as over; the Finally clears
        ' it again.
        TrialUsed(22)
        ' A second notifier bound to revenue with a single >0 condition and a red 16-pixel icon,
        ' placed beside the fixture's own notifier.
        Dim n As New CompanyNotifier With {.CompanyFieldDescriptor = Fixture.App.ActFramework.Companies.GetCompanyFieldDescriptor("TBL_COMPANY.REVENUE", True),
            .Condition1 = ">0", .ImageCondition1Met = Fenmelix.Notifier.NotifierControl.NotifierIcon.Red16}
        Try
            Fixture.App.DetailViews("Company").PlaceLayoutControl(n)
            Show(0)
            Assert.Null(n.Image)
        Finally
            ' Removing and disposing the extra control and clearing the trial leave the layout and
            ' the registry as the other tests expect.
            n.Parent.Controls.Remove(n) : n.Dispose() : TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub DesignerAsksTheCompanyFieldAndAddsItsCaption()
        Dim d As LayoutDesigner = Nothing
        Dim seen = Answer(Sub()
                              ' Reading Handle creates the control's window inside the answered
                              ' action, so the field picker opened then is answered here and not
                              ' left waiting.
                              d = New LayoutDesigner(GetType(CompanyNotifier))
                              Dim h = d.Control.Handle
                          End Sub, [When]("FrmFields", Sub(f)
                                                           ' Selects Industry and ticks chkLabel so a caption
                                                           ' label is added; Answer runs this with BeginInvoke,
                                                           ' after the picker is shown.
                                                           Dim list = Find(Of ListBox)(f, "ListBox1")
                                                           list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Industry")
                                                           Find(Of CheckBox)(f, "chkLabel").Checked = True
                                                           Find(Of Button)(f, "btnOK").PerformClick()
                                                       End Sub))
        Try
            Assert.Equal({"FrmFields"}, seen)
            Assert.Equal("Industry", CType(d.Control, CompanyNotifier).CompanyFieldDescriptor.DisplayName)
            Assert.Equal("Industry", d.Host.Container.Components.OfType(Of Act.UI.Designer.Controls.Label)().Single().Text)
        Finally
            ' Disposing the design surface drops the designer's control and caption even when an
            ' assert failed.
            d.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersManualAndAbout()
        Show(0)
        ' The right-click goes to the icon's PictureBox; MenuOf then reads the notifier's
        ' _ContextMenu1 field once a timer thread has closed the menu.
        Dim menu = MenuOf(Notifier, Find(Of PictureBox)(Notifier, "PictureBox1"))
        Assert.Equal({"User's manual", "-", "About..."}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
        ' The third item, About..., must open exactly one FormAboutReg window, which Answer
        ' closes.
        Assert.Equal({"FormAboutReg"}, Answer(Sub() menu.MenuItems(2).PerformClick()))
    End Sub
End Class
