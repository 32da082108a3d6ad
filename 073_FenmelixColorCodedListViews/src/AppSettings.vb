Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's settings: the folder of the scheme and rule files (the add-on's data folder unless
''' the preferences name another), and the scheme last picked in the main window, one setting per
''' view type (made at logon).
''' </summary>
Module AppSettings
    Friend DATAPATH As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("DataPath", ThisAddon.DataFolder)
    Friend LASTSCHEME As ApplicationSettings.StringSetting()
End Module
