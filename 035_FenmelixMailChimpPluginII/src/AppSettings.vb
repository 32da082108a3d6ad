' Each field pairs the name a value is stored under with the default returned when nothing is
' stored. The values are read and written through ThisAddon.ApplicationSettings, as the Plugin
' class does with DATAPATH and TRACING_ON. The fields are module variables created on the module's
' first use, so their defaults are fixed from then on. Remembered choices are kept as strings:
' identifiers with "" meaning none, and option or size values with "0".
Option Strict Off
Option Explicit On

Imports Fenmelix.ACTExpo.ApplicationSettings

''' <summary>
''' The add-on's settings (as 034's): the data folder, tracing, and what each window remembers of its
''' last use (lists, groups, segments, campaigns, options, sizes).
''' </summary>
Friend Module AppSettings

#Region "Fixed Settings"

    ''' <summary>
    ''' The initializer reads Plugin.ThisAddon.DataFolder when this module is first touched, so the
    ''' add-in must exist by then.
    ''' </summary>
    Friend DATAPATH As StringSetting = New StringSetting("DataPath", Plugin.ThisAddon.DataFolder)
    ''' <summary>
    ''' Read from all locations at logon to start the log, so tracing stays off until a choice is
    ''' saved.
    ''' </summary>
    Friend TRACING_ON As New BooleanSetting("TracingOn", False)
    Public DISPLAY_IN_LIST As New BooleanSetting("DisplayInList", True)

#End Region

    Friend SPEC_LIST As StringSetting = New StringSetting("SpecificLastList", "")
    Friend SPEC_CAMPAIGN As StringSetting = New StringSetting("SpecificLastCampaign", "")
    Friend SPEC_LOOKUP As StringSetting = New StringSetting("SpecificLookup", "0")

    ''' <summary>
    ''' Both default to True, so each status counts as chosen until the user saves otherwise.
    ''' </summary>
    Friend STATUS_UNSUBSCRIBED As New BooleanSetting("StatusUnsubscribed", True)
    Friend STATUS_CLEANED As New BooleanSetting("StatusCleaned", True)

    ''' <summary>
    ''' The lookup window's identifiers default to "", nothing chosen, and its radio choice to "0".
    ''' </summary>
    Friend WINDOWLOOKUPCONTACT_LISTID As New StringSetting("LookupContactListId", "")
    Friend WINDOWLOOKUPCONTACT_REVERSE As New BooleanSetting("LookupContactReverse", False)
    Friend WINDOWLOOKUPCONTACT_LOOKUPRADIO As New StringSetting("LookupContactRadio", "0")
    Friend WINDOWLOOKUPCONTACT_GROUPINGID As New StringSetting("LookupContactGroupingId", "")
    Friend WINDOWLOOKUPCONTACT_STATICSEGMENTID As New StringSetting("LookupContactStaticSegmentId", "")
    Friend WINDOWLOOKUPCONTACT_SAVEDSEGMENTID As New StringSetting("LookupContactSavedSegmentId", "")
    Friend WINDOWLOOKUPUNSUBSCR_LISTID As New StringSetting("LookupUnsubscribedListId", "")
    Friend LAST_UNSUBSCRLIST As New StringSetting("LastUnsubscribedList", "")

    Friend WINDOWIMPORTCONTACTS_LISTID As New StringSetting("ImportContactsListId", "")
    Friend WINDOWIMPORTCONTACTS_GROUPID As New StringSetting("ImportContactsGroupId", "")
    ''' <summary>
    ''' The Add and Update options default to False, so both stay off until chosen and saved.
    ''' </summary>
    Friend WINDOWIMPORTCONTACTS_ADD As New BooleanSetting("ImportContactsAdd", False)
    Friend WINDOWIMPORTCONTACTS_UPDATE As New BooleanSetting("ImportContactsUpdate", False)
    Friend WINDOWIMPORTCONTACTS_IMPORTRADIO As New StringSetting("ImportContactsRadio", "0")
    Friend WINDOWIMPORTCONTACTS_NEWCONTACTRADIO As New StringSetting("ImportContactsNewContactRadio", "0")
    Friend WINDOWIMPORTCONTACTS_GROUPINGID As New StringSetting("ImportContactsGroupingId", "")
    Friend WINDOWIMPORTCONTACTS_STATICSEGMENTID As New StringSetting("ImportContactsStaticSegmentId", "")
    Friend WINDOWIMPORTCONTACTS_SAVEDSEGMENTID As New StringSetting("ImportContactsSavedSegmentId", "")
    Friend WINDOWIMPORTRESULTS_LISTID As New StringSetting("ImportResultsListId", "")
    Friend WINDOWIMPORTRESULTS_CAMPAIGNID As New StringSetting("ImportResultsCampaignId", "")

    ''' <summary>
    ''' The export window's contact choice is a string defaulting to "0", and its three options
    ''' default to False.
    ''' </summary>
    Friend WINDOWEXPORTCONTACTS_CONTACTS As New StringSetting("ExportContacts", "0")
    Friend WINDOWEXPORTCONTACTS_GROUPID As New StringSetting("ExportContactsGroupId", "")
    Friend WINDOWEXPORTCONTACTS_UPDATE As New BooleanSetting("ExportContactsUpdate", False)
    Friend WINDOWEXPORTCONTACTS_ADDGROUP As New BooleanSetting("ExportContactsAddGroup", False)
    Friend WINDOWEXPORTCONTACTS_ADDSEGMENT As New BooleanSetting("ExportContactsAddSegment", False)
    Friend WINDOWEXPORTCONTACTS_GROUPINGID As New StringSetting("ExportContactsGroupingId", "")
    Friend WINDOWEXPORTCONTACTS_SEGMENTID As New StringSetting("ExportContactsSegmentId", "")

    ''' <summary>
    ''' The compare window's option strings default to "0", its identifiers to "", and its two flags
    ''' to False.
    ''' </summary>
    Friend COMPARE_LISTID As New StringSetting("CompareListId", "")
    Friend COMPARE_ACTOPTIONS As New StringSetting("CompareActOptions", "0")
    Friend COMPARE_ACTGROUPID As New StringSetting("CompareActGroupId", "")
    Friend COMPARE_MCOPTIONS As New StringSetting("CompareMCOptions", "0")
    Friend COMPARE_GROUPINGID As New StringSetting("CompareGroupingId", "")
    Friend COMPARE_STATICSEGMENTID As New StringSetting("CompareStaticSegmentId", "")
    Friend COMPARE_SAVEDSEGMENTID As New StringSetting("CompareSavedSegmentId", "")
    Friend COMPARE_TYPEOPTIONS As New StringSetting("CompareTypeOptions", "0")
    Friend COMPARE_PR2OPTIONS As New StringSetting("ComparePR2Options", "0")
    Friend COMPARE_PR2OPTIONS1 As New BooleanSetting("ComparePR2Options1", False)
    Friend COMPARE_PR2OPTIONS2 As New BooleanSetting("ComparePR2Options2", False)
    Friend COMPARE_GROUPINGIDPR2 As New StringSetting("CompareGroupingIdPR2", "")
    Friend COMPARE_SEGMENTIDPR2 As New StringSetting("CompareSegmentIdPR2", "")
    Friend COMPARE_PR3OPTIONS As New StringSetting("ComparePR3Options", "0")
    Friend COMPARE_SEGMENTIDPR3 As New StringSetting("CompareSegmentIdPR3", "")

    Friend NEWCAMPAIGN_LISTID As New StringSetting("NewCampaignListId", "")
    Friend NEWCAMPAIGN_CAMPAIGNID As New StringSetting("NewCampaignCampaignId", "")
    Friend NEWCAMPAIGN_SENTTO As New StringSetting("NewCampaignSentTo", "0")
    Friend NEWCAMPAIGN_SENTTOID As New StringSetting("NewCampaignSentToId", "")
    ''' <summary>
    ''' Defaults to "", no test addresses.
    ''' </summary>
    Friend TEST_EMAILS As New StringSetting("TestEmails", "")

    Friend SEGMENTS_LISTID As New StringSetting("SegmentsListId", "")
    ''' <summary>
    ''' Width and height are kept as text like the other choices, with "0" when none is saved.
    ''' </summary>
    Friend SEGMENTS_WINDOW_WIDTH As New StringSetting("SegmentsWindowWidth", "0")
    Friend SEGMENTS_WINDOW_HEIGHT As New StringSetting("SegmentsWindowHeight", "0")
    Friend UNSUBSCRIBE_LISTID As New StringSetting("UnsubscribeListId", "")

End Module
