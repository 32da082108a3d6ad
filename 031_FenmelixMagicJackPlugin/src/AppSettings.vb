Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's settings: the gap and delays of the dial buttons, the history after a call, and the
''' magicJack program (by default MagicJack.exe, the file its options window names, found on the path).
''' </summary>
Module AppSettings
    Friend BUTTON_GAP As New ApplicationSettings.StringSetting("ButtonGap", "5")
    Friend LAYOUTSCAN_DELAY As New ApplicationSettings.StringSetting("LayoutScanDelay", "2000")
    Friend HISTORYWINDOW_DELAY As New ApplicationSettings.StringSetting("HistoryWindowDelay", "1000")
    Friend CREATE_HISTORY As New ApplicationSettings.BooleanSetting("CreateHistory", False)
    Friend EXECUTABLE_LOCATION As New ApplicationSettings.StringSetting("ExecutableLocation", "MagicJack.exe")
End Module
