''' <summary>
''' The add-on's settings (under its registry key): the signed-in token, the search's note limit, the
''' data folder (where the templates are kept), the attachments' extensions that go to the note,
''' deleting activity notes after their import, the default notebooks, the windows' sizes.
''' </summary>
Module AppSettings
    Friend DEVELOPER_TOKEN As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("DeveloperToken", "")
    Friend MAX_NOTES As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("MaxNotes", "100")
    Friend DATAPATH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("DataPath", Plugin.ThisAddon.DataFolder)
    Friend EXTENSIONS_TONOTE As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("ExtensionsToNote", "")
    Friend DELETE_ACTIVITY_NOTES As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("DeleteActivityNotes", False)
    Friend DEFAULT_EXPORTNOTE_NOTEBOOK As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("DefaultExportNoteNotebook", "")
    Friend DEFAULT_IMPORTNOTE_NOTEBOOK As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("DefaultImportNoteNotebook", "")
    Friend SELECTNOTETWINDOW_WIDTH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SelectNoteWindowWidth", "500")
    Friend SELECTNOTEWINDOW_HEIGHT As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SelectNoteWindowHeight", "400")
    Friend SELECTNOTEWINDOW_COL1 As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SelectNoteWindowCol1", "346")
    Friend SELECTNOTEWINDOW_COL2 As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SelectNoteWindowCol2", "86")
    Friend NOTECONTENTWINDOW_WIDTH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("NoteContentWindowWidth", "627")
    Friend NOTECONTENTWINDOW_HEIGHT As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("NoteContentWindowHeight", "414")
End Module
