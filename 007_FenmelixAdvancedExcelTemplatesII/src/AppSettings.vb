Imports Fenmelix.ACTExpo.ApplicationSettings

''' <summary>The add-on's settings (registry): folders, options, and what a merge hands on to the
''' workbook's add-in (the ADDIN_ settings, read by the add-in in Excel).</summary>
Module AppSettings
    Friend TEMPLATE_FOLDER As New StringSetting("DefaultTemplateLocation", IO.Path.Combine(Plugin.ThisAddon.DataFolder, "Templates"))
    Friend DOCUMENT_FOLDER As New StringSetting("DefaultDocumentLocation", Environment.GetFolderPath(Environment.SpecialFolder.Personal))
    Friend TEMP_FOLDER_LOCATION As New StringSetting("TempFolderLocation", IO.Path.GetTempPath())
    Friend EXCEL_EXECUTABLE_PATH As New StringSetting("ExcelExecutablePath", "")
    Friend USE_EXCEL_DEFAULT_PROGRAM As New BooleanSetting("UseExcelDefaultProgram", False)
    Friend DONOT_CHECK_FILE_FORMAT As New BooleanSetting("DoNotCheckFileFormat", False)
    Friend SHOW_ATTACH_CONFIRMATION As New BooleanSetting("ShowAttachConfirmation", True)
    Friend DONOT_DELETE_RETURNFILE As New BooleanSetting("DoNotDeleteReturnFile", False)
    Friend USE_MONITOR As New BooleanSetting("UseMonitor", False)
    Friend EDITOR_WIDTH As New StringSetting("EditorWidth", "600")
    Friend EDITOR_HEIGHT As New StringSetting("EditorHeight", "400")

    Friend ADDIN_TEMPLATE As New StringSetting("Addin_Template", "")
    Friend ADDIN_OPENMODE As New StringSetting("Addin_OpenMode", "")
    Friend ADDIN_SOURCERECORDTYPE As New StringSetting("Addin_SourceRecordType", "")
    Friend ADDIN_RETURNFILE As New StringSetting("Addin_ReturnFile", "")
    Friend ADDIN_SHEETLISTFILE As New StringSetting("Addin_SheetListFile", "")
End Module
