Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ApplicationSettings

''' <summary>The add-on's settings (registry): its folders and options, and what a merge hands on to the
''' workbook's add-in (the ADDIN_ settings, read by the add-in in Excel).</summary>
Module AppSettings
    ''' <summary>The template folder (Autonumbers.ini, TemplateSettings.ini and IconSettings.ini beside the templates).</summary>
    Friend TEMPLATE_FOLDER As New StringSetting("DefaultTemplateLocation", IO.Path.Combine(Plugin.ThisAddon.DataFolder, "Templates"))
    ''' <summary>Where merged documents are saved when their autonumber names no folder.</summary>
    Friend DOCUMENT_FOLDER As New StringSetting("DefaultDocumentLocation", Environment.GetFolderPath(Environment.SpecialFolder.Personal))
    ''' <summary>The folder of temporary copies and of the field list (ends with a separator).</summary>
    Friend TEMP_FOLDER_LOCATION As New StringSetting("TempFolderLocation", IO.Path.GetTempPath())
    Friend EXCEL_EXECUTABLE_PATH As New StringSetting("ExcelExecutablePath", "")
    Friend USE_EXCEL_DEFAULT_PROGRAM As New BooleanSetting("UseExcelDefaultProgram", False)
    Friend SHOW_ATTACH_CONFIRMATION As New BooleanSetting("ShowAttachConfirmation", True)
    Friend DONOT_DELETE_RETURNFILE As New BooleanSetting("DoNotDeleteReturnFile", False)
    ''' <summary>The syntax editor's size.</summary>
    Friend EDITOR_WIDTH As New StringSetting("EditorWidth", "600")
    Friend EDITOR_HEIGHT As New StringSetting("EditorHeight", "400")

    ' What the add-in in Excel reads of the merge (or of the template opened for editing).
    Friend ADDIN_TEMPLATE As New StringSetting("Addin_Template", "")
    Friend ADDIN_TEMPLATEFOLDER As New StringSetting("Addin_TemplateFolder", "")
    Friend ADDIN_DOCUMENTFOLDER As New StringSetting("Addin_DocumentFolder", "")
    Friend ADDIN_OPENMODE As New StringSetting("Addin_OpenMode", "")
    Friend ADDIN_ATTACHTYPE As New StringSetting("Addin_AttachType", "0")
    Friend ADDIN_FIELDLISTFILE As New StringSetting("Addin_FieldListFile", "")
    Friend ADDIN_RETURNFILE As New StringSetting("Addin_ReturnFile", "")
    Friend ADDIN_MERGEDRECORDID As New StringSetting("Addin_MergedRecordID", "")
    Friend ADDIN_SOURCERECORDTYPE As New StringSetting("Addin_SourceRecordType", "")
    Friend ADDIN_MERGEDCONTACT As New StringSetting("Addin_MergedContact", "")
    Friend ADDIN_MERGEDCOMPANY As New StringSetting("Addin_MergedCompany", "")
    Friend ADDIN_MERGEDGROUP As New StringSetting("Addin_MergedGroup", "")
    Friend ADDIN_MERGEDOPPORTUNITIES As New StringSetting("Addin_MergedOpportunities", "")
End Module
