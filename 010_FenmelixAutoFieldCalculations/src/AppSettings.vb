Imports Fenmelix.ACTExpo

''' <summary>The add-on's settings (registry).</summary>
Module AppSettings
    ''' <summary>The folder of the calculation, series and assignment files.</summary>
    Friend DATA_FOLDER As New ApplicationSettings.StringSetting("DataFile", Plugin.ThisAddon.DataFolder)
    ''' <summary>The syntax editor's font and place.</summary>
    Friend EDITOR_FONT_FAMILY As New ApplicationSettings.StringSetting("EditorFontFamily", "Courier New")
    Friend EDITOR_FONT_SIZE As New ApplicationSettings.StringSetting("EditorFontSize", "10")
    Friend EDITOR_WIDTH As New ApplicationSettings.StringSetting("EditorWidth", "640")
    Friend EDITOR_HEIGHT As New ApplicationSettings.StringSetting("EditorHeight", "480")
    Friend EDITOR_TOP As New ApplicationSettings.StringSetting("EditorTop", "100")
    Friend EDITOR_LEFT As New ApplicationSettings.StringSetting("EditorLeft", "100")
    ''' <summary>The examples window's state (FormWindowState).</summary>
    Friend EXAMPLE_STATE As New ApplicationSettings.StringSetting("ExampleState", "0")
    ''' <summary>Whether the current record is left unsaved before a run.</summary>
    Friend DO_NOT_SAVE_GLOBAL As New ApplicationSettings.BooleanSetting("DoNotSaveGlobal", False)
End Module
