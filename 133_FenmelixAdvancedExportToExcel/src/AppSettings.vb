Imports Fenmelix.ACTExpo

''' <summary>The add-on's settings (registry): its folders and options, and what each user chose last.</summary>
Module AppSettings
    ''' <summary>The folder of the report definitions and their Excel templates.</summary>
    Friend REPORT_FOLDER As New ApplicationSettings.StringSetting("ReportFolder", Plugin.ThisAddon.DataFolder & "\Reports")
    ''' <summary>The folder where exported workbooks are saved unless a name is asked.</summary>
    Friend EXPORT_FOLDER As New ApplicationSettings.StringSetting("ExportFolder", Environment.GetFolderPath(Environment.SpecialFolder.Personal))
    Friend ONLY_ADMIN As New ApplicationSettings.BooleanSetting("OnlyAdministrators", False)
    Friend PROMPT_FOR_NAME As New ApplicationSettings.BooleanSetting("PromptForName", False)

    ' The note filter of the last export (frmSelectDate).
    Friend LAST_SORTORDER As New ApplicationSettings.StringSetting("LastSortOrder", "0")
    Friend LAST_SELECTIONRANGE_TYPE As New ApplicationSettings.StringSetting("LastSelectionRangeType", "0")
    Friend LAST_SELECTIONRANGE_FROM As New ApplicationSettings.StringSetting("LastSelectionRangeFrom", "")
    Friend LAST_ISLASTNOTE As New ApplicationSettings.BooleanSetting("LastIsLastNote", True)

    ' The report last run and the workbook last exported, per record type.
    Friend LAST_REPORT_CONTACT As New ApplicationSettings.StringSetting("LastReportContact", "")
    Friend LAST_REPORT_COMPANY As New ApplicationSettings.StringSetting("LastReportCompany", "")
    Friend LAST_REPORT_GROUP As New ApplicationSettings.StringSetting("LastReportGroup", "")
    Friend LAST_REPORT_OPP As New ApplicationSettings.StringSetting("LastReportOpportunity", "")
    Friend LAST_REPORT_ACTIVITY As New ApplicationSettings.StringSetting("LastReportActivity", "")
    Friend LAST_REPORT_HISTORY As New ApplicationSettings.StringSetting("LastReportHistory", "")
    Friend LAST_REPORT_NOTE As New ApplicationSettings.StringSetting("LastReportNote", "")
    Friend LAST_EXPORT_CONTACT As New ApplicationSettings.StringSetting("LastExportContact", "")
    Friend LAST_EXPORT_COMPANY As New ApplicationSettings.StringSetting("LastExportCompany", "")
    Friend LAST_EXPORT_GROUP As New ApplicationSettings.StringSetting("LastExportGroup", "")
    Friend LAST_EXPORT_OPP As New ApplicationSettings.StringSetting("LastExportOpportunity", "")
    Friend LAST_EXPORT_ACTIVITY As New ApplicationSettings.StringSetting("LastExportActivity", "")
    Friend LAST_EXPORT_HISTORY As New ApplicationSettings.StringSetting("LastExportHistory", "")
    Friend LAST_EXPORT_NOTE As New ApplicationSettings.StringSetting("LastExportNote", "")

    ''' <summary>The settings above by record type (ACTFunctions.TableType), filled after logon.</summary>
    Friend LAST_REPORT(ACTFunctions.TableType.Activity) As ApplicationSettings.StringSetting
    Friend LAST_EXPORT(ACTFunctions.TableType.Activity) As ApplicationSettings.StringSetting
End Module
