Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's settings: whether the bars are shown, whether they show the record's hierarchy
''' level, and the last "include divisions/subgroups" mode of each detail bar ("checked" or
''' "unchecked").
''' </summary>
Module AppSettings
    Friend ENABLE As ApplicationSettings.BooleanSetting = New ApplicationSettings.BooleanSetting("Enable", True)
    Friend HIERLEVEL As ApplicationSettings.BooleanSetting = New ApplicationSettings.BooleanSetting("ShowHierarchyLevel", False)
    Friend LASTMODEUSED_COMPANY As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("LastModeUsedCompany", "checked")
    Friend LASTMODEUSED_GROUP As ApplicationSettings.StringSetting = New ApplicationSettings.StringSetting("LastModeUsedGroup", "checked")
End Module
