''' <summary>
''' The add-on's preferences that FormBrowseForFile reads and writes (Plugin.ThisAddon's settings).
''' </summary>
Module AppSettings
    Public TRACING_ON As New ACTExpo.ApplicationSettings.BooleanSetting("TracingOn", False)
    Public TIMER_ON As New ACTExpo.ApplicationSettings.BooleanSetting("TimerOn", False)
    Public DELAY As New ACTExpo.ApplicationSettings.StringSetting("Delay", "")
    Public DELAY_STARTUP As New ACTExpo.ApplicationSettings.StringSetting("DelayStartup", "")
End Module
