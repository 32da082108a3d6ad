' 078 Line: a black 1-px rule on the contact layout; its designer verbs change the thickness.
<Collection("Host")>
Public Class LineTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
    End Sub

    <Fact>
    Public Sub PlacedOnContactLayoutAsBlackOnePixelRule()
        ' The contact detail panel is read first, so both the control that the launcher placed and
        ' one saved fresh from the designer can be checked against the same parent.
        Dim contactLayout = Fixture.App.DetailViews("Contact").PanelDetail
        Assert.Same(contactLayout, Fixture.LayoutControl("Fenmelix.Line.CustomComponent.Line").Parent)
        Dim line = Fixture.Designer("Fenmelix.Line.CustomComponent.Line").SaveTo(Fixture.App.DetailViews("Contact"))
        Assert.Same(contactLayout, line.Parent)
        ' A fresh save must come out as a black rule exactly one pixel high, before any thickness
        ' verb has run.
        Assert.Equal(Color.Black, line.BackColor)
        Assert.Equal(1, line.Height)
    End Sub

    <Fact>
    Public Sub VerbsChangeThicknessButNeverBelowOnePixel()
        Dim designer = Fixture.Designer("Fenmelix.Line.CustomComponent.Line")
        ' The verbs must appear in this exact order and with this exact text, because RunVerb
        ' below finds them by their text.
        Assert.Equal({"+1px thick", "-1px thick", "Thickness: 1px"}, designer.Verbs.Cast(Of ComponentModel.Design.DesignerVerb)().Select(Function(v) v.Text).ToArray())
        ' Resetting to 1px first makes the result independent of the starting height, so two
        ' increments give exactly 3.
        designer.RunVerb("Thickness: 1px")
        designer.RunVerb("+1px thick")
        designer.RunVerb("+1px thick")
        Assert.Equal(3, designer.Control.Height)
        designer.RunVerb("-1px thick")
        Assert.Equal(2, designer.Control.Height)
        ' The reset followed by a decrement probes the floor: at 1px, "-1px thick" must leave the
        ' height at 1, not 0.
        designer.RunVerb("Thickness: 1px")
        designer.RunVerb("-1px thick")
        Assert.Equal(1, designer.Control.Height)
    End Sub
End Class
