Module AppSettings
    ''' <summary>
    ''' Setting named "DataPath", created with the add-on's own data folder: where the database's
    ''' settings file is kept.
    ''' </summary>
    Friend DATAPATH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("DataPath", Plugin.thisAddon.DataFolder)
End Module
