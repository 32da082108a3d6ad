Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's settings: the folder that holds the schemes of each database (an .ini named after
''' it), and whether only administrators may open the scheme manager.
''' </summary>
Module AppSettings
    Friend DATAPATH As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("DataPath", String.Concat(ThisAddon.DataFolder, "\Data"))
    Friend RESTRICTED_ADMIN As ApplicationSettings.BooleanSetting = New ApplicationSettings.BooleanSetting("RestrictedToAdministrators", False)
End Module
