' Declares the add-in's setting descriptors, each pairing a storage key with a default value.
' Other code reads and writes them through ThisAddon.ApplicationSettings. The default data folder
' is the add-in's own data folder plus "\Data".
Imports Fenmelix.ACTExpo

Module AppSettings
    Friend DATAFOLDER As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("DataFolder", String.Concat(ThisAddon.DataFolder, "\Data"))
    Friend OY_DEFAULT_VIEW As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("OppDefaultView", "")
    Friend CT_DEFAULT_VIEW As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("ContactDefaultView", "")
    Friend CY_DEFAULT_VIEW As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("CompanyDefaultView", "")
    Friend GP_DEFAULT_VIEW As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("GroupDefaultView", "")
    Friend LOAD_DEFAULT_VIEW_ONCE As ApplicationSettings.BooleanSetting = New ApplicationSettings.BooleanSetting("LoadDefaultViewOnce", True)
    Friend LOAD_DEFAULT_ALL_THE_TIME As ApplicationSettings.BooleanSetting = New ApplicationSettings.BooleanSetting("LoadDefaultViewAllTheTime", False)
    ''' <summary>
    ''' The order matches the values of SavedFile.Prefix: index 1 is contacts, 2 companies, 3 groups
    ''' and 4 opportunities. Index 0 holds Nothing to line up with Prefix.Unknown.
    ''' </summary>
    Friend DEFAULT_VIEW As ApplicationSettings.StringSetting() = {Nothing, CT_DEFAULT_VIEW, CY_DEFAULT_VIEW, GP_DEFAULT_VIEW, OY_DEFAULT_VIEW}

    Friend REFRESH_OPPVIEW As ApplicationSettings.BooleanSetting = New ApplicationSettings.BooleanSetting("RefreshOppView", True)

    ''' <summary>
    ''' This is kept as a string and converted with CDec when read, so its default "0" becomes the
    ''' number 0.
    ''' </summary>
    Friend REFRESH_TIMER As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("RefreshColWidthTimer", "0")
    Friend MOVEUP_OPPVIEW As ApplicationSettings.BooleanSetting = New ApplicationSettings.BooleanSetting("MoveUpOppView", False)
End Module
