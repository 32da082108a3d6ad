' Defines a boolean application setting keyed "TracingOn", defaulting to off.
Imports Fenmelix.ACTExpo

Friend Module AppSettings
    Public TRACING_ON As New ApplicationSettings.BooleanSetting("TracingOn", False)
End Module
