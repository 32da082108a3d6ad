' Holds the add-on's named settings as shared module fields, each built from a storage key and a
' default value, so any code in the plugin can read or change them.
Option Strict Off
Option Explicit On

Imports Fenmelix.ACTExpo.ApplicationSettings

Friend Module AppSettings

#Region "Fixed Settings"

    ''' <summary>
    ''' The default comes from Plugin.ThisAddon.DataFolder when the module first initializes, so
    ''' that add-on object must exist before any field here is used.
    ''' </summary>
    Friend DATAPATH As StringSetting = New StringSetting("DataPath", Plugin.ThisAddon.DataFolder)
    Friend TRACING_ON As New BooleanSetting("TracingOn", False)
    Friend RESTRICTED_ADMIN As New BooleanSetting("Restr", True)
    Public DISPLAY_IN_LIST As New BooleanSetting("DisplayInList", True)
    Public OPENONLY_FILTER As New BooleanSetting("FilterOpenOnly", False)
    Public CAMPAIGNDATE_FILTER As New StringSetting("FilterCampaignDate", "0")

#End Region

    Friend SPEC_LIST As StringSetting = New StringSetting("SpecificLastList", "")
    Friend SPEC_CAMPAIGN As StringSetting = New StringSetting("SpecificLastCampaign", "")

    Friend SPEC_LOOKUP As StringSetting = New StringSetting("SpecificLookup", "0")
    Friend ALL_LOOKUP As StringSetting = New StringSetting("AllLookup", "0")

    ''' <summary>
    ''' The default is one comma-separated string of ten column names, so it fixes both the names
    ''' and their order; COLUMN_WIDTHS starts empty.
    ''' </summary>
    Friend COLUMNS As StringSetting = New StringSetting("Columns", "Campaign Date,List,Campaign Name,Email,Sent,Soft,Hard,Opened Count,Created,Last Modified")
    Friend COLUMN_WIDTHS As StringSetting = New StringSetting("ColumnWidths", "")
    ''' <summary>
    ''' Declared without a size, so the array is Nothing until it is assigned.
    ''' </summary>
    Friend WIDTH() As BooleanSetting

    Friend STATUS_UNSUBSCRIBED As New BooleanSetting("StatusUnsubscribed", True)
    Friend STATUS_CLEANED As New BooleanSetting("StatusCleaned", True)

End Module
