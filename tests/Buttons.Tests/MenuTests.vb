' The right-click menus of the buttons and boards: help and About, which shows the registration.
<Collection("Host")>
Public Class MenuTests
    Implements IClassFixture(Of ButtonsFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ButtonsFixture)
        Dim fixture = launched.Host
        Me.Fixture = fixture
        fixture.App.Show()
        fixture.App.ShowDetailView("Contact")
        TrialUsed(Nothing)
        ' Both the pack's own trial and the older trial are reset, because these tests click
        ' buttons of both kinds.
        PackTrialUsed(Nothing)
    End Sub

    Private Function Placed(ByVal typeName As String) As Control
        Return Fixture.LayoutControl(typeName)
    End Function

    ''' <summary>The menu's items, and the windows its last item (About...) opens.</summary>
    Private Function Offered(ByVal owner As Control, Optional ByVal pressed As Control = Nothing) As Tuple(Of String(), List(Of String))
        Dim menu = RightClickMenu(owner, pressed)
        ' About... is the menu's last item, or the last item of the last submenu when that item
        ' has children, as the ID field's Help does.
        Dim about = menu.MenuItems(menu.MenuItems.Count - 1)
        If about.MenuItems.Count > 0 Then about = about.MenuItems(about.MenuItems.Count - 1)
        ' Item1 holds the item texts, and Item2 holds the windows the About item opens when
        ' clicked.
        Return Tuple.Create(Texts(menu.MenuItems), Shown(Sub() about.PerformClick()))
    End Function

    <Fact>
    Public Sub OldPackButtonsOfferTheManualAndAbout()
        For Each button In {Placed("Fenmelix.LaunchButton.Fenmelix.LaunchButton"), Placed("Fenmelix.BrowseButton.CustomComponent.BrowseButton")}
            ' Where the button has child controls, the right click goes to its first child.
            ' Otherwise it goes to the button itself.
            Dim menu = Offered(button, If(button.Controls.Count > 0, button.Controls(0), Nothing))
            Assert.Equal({"User's manual", "-", "About..."}, menu.Item1)
            Assert.Equal({"FormAboutReg"}, menu.Item2)
        Next
    End Sub

    <Fact>
    Public Sub PackControlsOfferOnlineHelpAndAbout()
        ' The browse button's add-on is one of the host versions sold by subscription (v22 on).
        For Each about In {({"Fenmelix.GeneralPack.BrowseButton.Component.BrowseButton", "FormAboutSubscription"}),
                           ({"Fenmelix.GeneralPack.CopyToClipboardButton.Component.CopyToClipboardButton", "FormAboutReg"}),
                           ({"Fenmelix.GeneralPack.Eboard.Component.EBoard", "FormAboutReg"}),
                           ({"Fenmelix.GeneralPack.GenerateDocument.Component.GenerateDocument", "FormAboutReg"}),
                           ({"Fenmelix.HistoryButton.Component.HistoryButton", "FormAboutReg"}),
                           ({"Fenmelix.GeneralPack.LookupButton.Component.LookupButton", "FormAboutReg"}),
                           ({"Fenmelix.GeneralPack.ACTCommandButton.Component.ACTCommandButton", "FormAboutReg"}),
                           ({"Fenmelix.GeneralPack.LaunchQueryButton.Component.LaunchQueryButton", "FormAboutReg"})}
            Dim owner = Placed(about(0))
            ' A UserControl is right-clicked on its inner button. Single throws unless it holds
            ' exactly one Button.
            Dim menu = Offered(owner, If(TypeOf owner Is UserControl, owner.Controls.OfType(Of Button)().Single(), Nothing))
            Assert.Equal({"Online help", "-", "About..."}, menu.Item1)
            Assert.Equal({about(1)}, menu.Item2)
        Next
    End Sub

    <Fact>
    Public Sub IDFieldOffersTheLookupUpdateOnlyToAnAuthorizedUser()
        Dim field = Placed("Fenmelix.GeneralPack.IDField.Component.IDField")
        Dim menu = RightClickMenu(field)
        Assert.Equal({"Update current lookup", "-", "Help"}, Texts(menu.MenuItems))
        ' The ID field nests online help and About under a Help submenu, after the lookup update
        ' item.
        Assert.Equal({"Online help", "-", "About..."}, Texts(menu.MenuItems(2).MenuItems))
        Assert.True(menu.MenuItems(0).Enabled)
        Try
            TrialUsed(22)
            ' A fresh menu is built after the trial ends, and its update item is expected
            ' disabled.
            Assert.False(RightClickMenu(field).MenuItems(0).Enabled)
        Finally
            ' Finally restores the trial, so a failed check cannot leave the ID field disabled for
            ' later tests.
            TrialUsed(Nothing)
        End Try
    End Sub
End Class
