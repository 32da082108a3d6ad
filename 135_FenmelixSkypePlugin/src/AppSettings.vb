Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's settings: the gap and delays of the dial buttons, the window opened after a call,
''' the leading zero, Skype for Business, and the Skype-name field of each view type.
''' </summary>
Module AppSettings
    Friend BUTTON_GAP As New ApplicationSettings.StringSetting("ButtonGap", "5")
    Friend LAYOUTSCAN_DELAY As New ApplicationSettings.StringSetting("LayoutScanDelay", "2000")
    Friend HISTORYWINDOW_DELAY As New ApplicationSettings.StringSetting("HistoryWindowDelay", "1000")
    Friend CREATE_HISTORY As New ApplicationSettings.BooleanSetting("CreateHistory", False)
    Friend CREATE_NOTE As New ApplicationSettings.BooleanSetting("CreateNote", False)
    Friend REMOVE_ZERO As New ApplicationSettings.BooleanSetting("RemoveZero", True)
    Friend SKYPE_FOR_BUSINESS As New ApplicationSettings.BooleanSetting("SkypeForBusiness", False)

    ''' <summary>The Skype-name field of a view type (ACTFunctions.ViewType).</summary>
    Friend Function SKYPENAME_FIELD(ByVal ViewType As Integer) As ApplicationSettings.StringSetting
        Return New ApplicationSettings.StringSetting("SkypeNameField" & ViewType, "")
    End Function
End Module
