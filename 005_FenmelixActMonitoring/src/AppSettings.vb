' Declares the tracing on/off setting, default False, which the plugin reads at logon and
' SetTracing writes.
Option Strict Off

Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ActFunctions
Imports Fenmelix.ACTExpo.FenmelixAddon
Imports VB = Microsoft.VisualBasic

Module AppSettings
    Public TRACING_ON As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("TracingOn", False)

End Module
