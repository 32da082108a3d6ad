Imports Fenmelix.ACTExpo

''' <summary>The add-on's settings (registry, all locations).</summary>
Module AppSettings
    ''' <summary>The folder of the schemes files (one per database).</summary>
    Friend DATAPATH As New ApplicationSettings.StringSetting("DataPath", Plugin.ThisAddon.DataFolder)
    ''' <summary>Whether written fields flash on the layout.</summary>
    Friend FLASH_FIELDS As New ApplicationSettings.BooleanSetting("FlashFields", True)
End Module
