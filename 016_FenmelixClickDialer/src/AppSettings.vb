''' <summary>
''' The add-on's settings: the gap and delays of the dial buttons, and the history after a call.
''' </summary>
Module AppSettings
    Friend BUTTON_GAP As New ApplicationSettings.StringSetting("ButtonGap", "5")
    Friend LAYOUTSCAN_DELAY As New ApplicationSettings.StringSetting("LayoutScanDelay", "2000")
    Friend HISTORYWINDOW_DELAY As New ApplicationSettings.StringSetting("HistoryWindowDelay", "1000")
    Friend CREATE_HISTORY As New ApplicationSettings.BooleanSetting("CreateHistory", False)
End Module
