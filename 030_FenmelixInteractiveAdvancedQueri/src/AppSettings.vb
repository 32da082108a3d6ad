Imports Fenmelix.ACTExpo

''' <summary>The add-on's registry settings.</summary>
Public Class AppSettings
    ''' <summary>The folder of the add-on's ini file and menu; by default its own data folder.</summary>
    Public Shared ReadOnly DATA_FOLDER As New ApplicationSettings.StringSetting("DataFolder", Plugin.ThisAddon.DataFolder)
End Class
