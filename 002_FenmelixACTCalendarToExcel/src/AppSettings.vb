Imports Fenmelix.ACTExpo.ApplicationSettings

''' <summary>The add-on's folders (registry settings): its templates, the documents Excel saves, and its settings files.</summary>
Module AppSettings
    Friend TEMPLATE_LOCATION As New StringSetting("DefaultTemplateLocation", ThisAddon.DataFolder & "\Templates")
    Friend DOCUMENT_LOCATION As New StringSetting("DefaultDocumentLocation", Environment.GetFolderPath(Environment.SpecialFolder.Personal))
    Friend SETTINGS_LOCATION As New StringSetting("DefaultSettingsLocation", ThisAddon.DataFolder)
End Module
