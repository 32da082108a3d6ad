' 064 MonthCalendar: a month calendar shown on a layout.
<Collection("Host")>
Public Class MonthCalendarTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
    End Sub

    <Fact>
    Public Sub ShownOnContactLayout()
        ' The control is fetched by its full type name; the assertions require it to derive from
        ' the WinForms MonthCalendar and to sit directly on the contact detail panel.
        Dim calendar = Fixture.LayoutControl("Fenmelix.MonthCalendar.CustomComponent.MonthCalendar")
        Assert.IsAssignableFrom(Of MonthCalendar)(calendar)
        Assert.Same(Fixture.App.DetailViews("Contact").PanelDetail, calendar.Parent)
    End Sub
End Class
