Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's settings: the folder of its data file (Settings.ini), tracing, and the call timer's
''' rounding (the interval in minutes, and whether a started interval counts whole).
''' </summary>
Module AppSettings
    Friend DATA_PATH As New ApplicationSettings.StringSetting("DataPath", Plugin.ThisAddon.DataFolder)
    Friend LOG As New ApplicationSettings.BooleanSetting("Log", False)
    Friend INTERVAL As New ApplicationSettings.StringSetting("Interval", "1")
    Friend INTERVALSTARTED_COUNTED As New ApplicationSettings.BooleanSetting("IntervalStartedCounted", False)
End Module
