Imports Act.UI
Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's entry point: a Favorites menu whose commands add the current record or lookup to the
''' favorites of the current view's records, organize them and set the options, and which lists the
''' favorites (after logon and after each command).
''' </summary>
Public Class Plugin
    Implements IPlugin

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New FenmelixAddon("Favorites", 0, FenmelixAddon.ActVersion.ACT143, "", "")

    Private Const MenuUrn As String = "act-ui://com.act/application/menu/favorites"
    ''' <summary>The Favorites menu, which lists the favorites below its commands.</summary>
    Private Shared FavoritesRoot As Act.UI.Core.CommandBarButton

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        ThisAddon.Registration = New Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
        AddHandler ACTAPPL.AfterLogon, AddressOf AfterLogon
        Dim menu As New Act.UI.Core.CommandBarButton("Favorites", "Favorites", Nothing, MenuUrn, Nothing)
        FavoritesRoot = menu
        ACTAPPL.Explorer.CommandBarCollection("Connected Menus").ControlCollection.Add(menu)
        AddCommand(menu, "Add to Favorites...", "addrecord", Sub() Show(New frmAddRecordToFavorites))
        AddCommand(menu, "Add Lookup to Favorites...", "addlookup", Sub() Show(New frmAddLookupToFavorites))
        AddCommand(menu, "Organize Favorites...", "organize", Sub() Show(New frmArrange(Nothing, ACTFunctions.GetTableTypeFromView(ACTAPPL))))
        AddCommand(menu, "Options...", "options", Sub() Show(New frmOptions(ACTFunctions.GetTableTypeFromView(ACTAPPL))))
    End Sub

    Private Shared Sub AddCommand(ByVal menu As Act.UI.Core.CommandBarControl, ByVal caption As String, ByVal name As String, ByVal run As Action)
        Dim urn As String = MenuUrn & "/" & name
        menu.AddSubItem(New Act.UI.Core.CommandBarButton(caption, caption, Nothing, urn, Nothing))
        ACTAPPL.RegisterCommand(urn, Sub(u) run())
    End Sub

    Private Shared Sub AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()
        FavoritesMenu.Load(FavoritesRoot)
    End Sub

    Private Shared Sub Show(ByVal f As Form)
        f.ShowDialog()
        f.Dispose()
        FavoritesMenu.Load(FavoritesRoot)
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    ''' <summary>The favorites menu of the records of a kind, captioned with their favorites' name.</summary>
    Public Shared Function CurrentDatabaseFavoriteMenu(ByVal tt As ACTFunctions.TableType) As DevComponents.DotNetBar.ButtonItem
        Return New DevComponents.DotNetBar.ButtonItem("Favorites" & CInt(tt), ThisAddon.ApplicationSettings.GetSetting(AppSettings.NAME_FAVORITES(tt), ApplicationSettings.Location.User))
    End Function
End Class
