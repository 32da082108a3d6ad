Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's settings: the folder of the colour files, whether users may change an activity's
''' colour by hand, whether only administrators may open the settings, and the size of the colour
''' list window.
''' </summary>
Module AppSettings
    Friend DATAPATH As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("DataPath", String.Concat(ThisAddon.DataFolder, "\Data"))
    Friend ALLOWMANUAL As ApplicationSettings.BooleanSetting = New ApplicationSettings.BooleanSetting("AllowManualChanges", True)
    Friend RESTRICTED_ADMIN As ApplicationSettings.BooleanSetting = New ApplicationSettings.BooleanSetting("RestrictedToAdministrators", False)
    Friend FORMWIDTH As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("FormWidth", "454")
    Friend FORMHEIGHT As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("FormHeight", "300")
End Module
