Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's settings: its data folder (an .ini per database), the stage history columns shown
''' and their sort, the delay before a new opportunity's first stage is recorded, and the sizes and
''' last choices of the lookup and alert windows.
''' </summary>
Module AppSettings
    Friend DATA_FOLDER As New ApplicationSettings.StringSetting("DataFolder", String.Concat(ThisAddon.DataFolder, "\Data"))
    Friend COLUMNS As New ApplicationSettings.StringSetting("Columns", "Status,Process Name,Stage Name,Stage Start Date,Record Creator,Days")
    Friend SORTED_COLUMN As New ApplicationSettings.StringSetting("SortedColumn", "")
    Friend SORT_ORDER As New ApplicationSettings.StringSetting("SortOrder", "1")
    Friend TIMER_DELAY As New ApplicationSettings.StringSetting("TimerDelay", "1000")
    Friend LOOKUPWINDOW_WIDTH As New ApplicationSettings.StringSetting("LookupWindowWidth", "560")
    Friend LOOKUPWINDOW_HEIGHT As New ApplicationSettings.StringSetting("LookupWindowHeight", "470")
    Friend LOOKUP_ANY As New ApplicationSettings.BooleanSetting("LookupAnyStage", True)
    Friend LOOKUP_BYDAYS As New ApplicationSettings.BooleanSetting("LookupByDays", True)
    Friend LOOKUP_DAYSVALUE As New ApplicationSettings.StringSetting("LookupDays", "30")
    Friend LOOKUP_SELECTEDSTAGES As New ApplicationSettings.StringSetting("LookupStages", "")
    Friend LOOKUP_SELECTEDLEVELS As New ApplicationSettings.StringSetting("LookupLevels", "")
    Friend ALERTWINDOW_WIDTH As New ApplicationSettings.StringSetting("AlertWindowWidth", "520")
    Friend ALERTWINDOW_HEIGHT As New ApplicationSettings.StringSetting("AlertWindowHeight", "400")
End Module
