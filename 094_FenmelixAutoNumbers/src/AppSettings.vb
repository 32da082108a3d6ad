Imports Fenmelix.ACTExpo

''' <summary>The add-on's settings (registry, all locations).</summary>
Module AppSettings
    ''' <summary>The folder of the autonumbers files (one per database).</summary>
    Friend DATAPATH As New ApplicationSettings.StringSetting("DataPath", Plugin.ThisAddon.DataFolder)
    ''' <summary>The current record is written through the field monitor (else through its field).</summary>
    Friend UPDATEMETHOD_ISMONITOR As New ApplicationSettings.BooleanSetting("UpdateThroughMonitor", True)
End Module
