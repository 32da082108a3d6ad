Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's settings: the data folder that holds Settings.ini, and the size of the syntax editor.
''' </summary>
Module AppSettings
    Friend DATAPATH As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("DataPath", String.Concat(ThisAddon.DataFolder, "\Data"))
    Friend EDITOR_WIDTH As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("EditorWidth", "560")
    Friend EDITOR_HEIGHT As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("EditorHeight", "400")
End Module
