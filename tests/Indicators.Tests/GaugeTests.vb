' 091 Gauge: a needle gauge of a numeric field of the current record (the layout binds it to Age),
' following the field while it is typed in, through 005's field monitor.
Imports ActHost
Imports Act.Framework.ComponentModel

<Collection("Host")>
Public Class GaugeTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ContactAgeAsksForItsDateField(fixture)
        fixture.App.Show()
        fixture.App.ShowDetailView("Contact")
        ' The pack's registration is kept once per process: made anew here for this test's launcher.
        CObj(Gauge.GetType().Assembly.GetType("Fenmelix.GraphicsPack.Gauge.modAddon").GetField("ThisAddon").GetValue(Nothing)).Registration = Nothing
    End Sub

    Private ReadOnly Property Gauge As Object
        Get
            Return Fixture.LayoutControl("Fenmelix.GraphicsPack.Gauge.Component.Gauge")
        End Get
    End Property

    Private ReadOnly Property Age As DBFieldDescriptor
        Get
            Return Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.AGE", True)
        End Get
    End Property

    <Fact>
    Public Sub NeedleShowsTheCurrentRecordsNumberAndZeroForNone()
        Dim state = Fixture.App.ApplicationState
        Dim contacts = state.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().ToList()
        Age.SetValue(contacts(1), 42)
        Age.SetValue(contacts(2), Nothing)
        state.CurrentContact = contacts(1)
        Assert.Equal(42, CInt(Gauge.Value))
        state.CurrentContact = contacts(2)
        Assert.Equal(0, CInt(Gauge.Value))
        ' A number beyond the Integer range holds the needle at the dial's end.
        Age.SetValue(contacts(2), 3000000000D)
        state.CurrentContact = contacts(1)
        state.CurrentContact = contacts(2)
        Assert.Equal(100, CInt(Gauge.Value))
        Age.SetValue(contacts(2), Nothing)
    End Sub

    <Fact>
    Public Sub NeedleFollowsTheFieldWhenAnotherAddOnChangesIt()
        Dim state = Fixture.App.ApplicationState
        ' The third contact has no birth date, so 106's age field leaves its Age alone.
        state.CurrentContact = state.CurrentContactList(2)
        Dim asked = Answer(Sub() Fenmelix.ActMonitoring.CurrentRecordManager.Values.SetFieldValue(Age, "57", False, False),
                           [When]("FormTrial", Sub(f) CType(f.Controls.Find("btnTry", True)(0), Button).PerformClick()))
        Assert.All(asked, Sub(n) Assert.Equal("FormTrial", n))
        Assert.Equal(57, CInt(Gauge.Value))
    End Sub

    <Fact>
    Public Sub DesignerOffersTheNumericFieldsOfTheLayoutsRecordTypeNotOnTheLayout()
        Dim view = Fixture.App.DetailViews("Contact")
        Dim removed = AgeBox()
        view.PanelDetail.Controls.Remove(removed)
        Dim offered As New List(Of String)
        Dim d As LayoutDesigner = Nothing
        Try
            Dim asked = Answer(Sub() d = New LayoutDesigner(Gauge.GetType(), view),
                               [When]("FormFields", Sub(f)
                                                        offered.AddRange(CType(f.Controls.Find("ListBox1", True)(0), ListBox).Items.Cast(Of Object)().Select(Function(o) o.ToString()))
                                                        Pick("Age")(f)
                                                    End Sub))
            Assert.Equal({"FormFields"}, asked)
            Assert.Equal({"Age"}, offered)
            Assert.Equal("TBL_CONTACT.AGE", CObj(d.Control).FieldDescriptor.Name)
        Finally
            view.PanelDetail.Controls.Add(removed)
            d?.Surface.Dispose()
        End Try
    End Sub

    Private Function AgeBox() As Control
        Return Fixture.App.DetailViews("Contact").PanelDetail.Controls.OfType(Of Act.UI.PickList.LayoutPickListControl)().First(Function(c) CType(c.FieldDescriptor, DBFieldDescriptor).ColumnName = "AGE")
    End Function
End Class
