' Declares the add-in's persisted settings as module-level objects, each pairing a storage key
' with a default that applies until a stored value exists. Other code reads them through the
' add-in's ApplicationSettings, as the autonumber classes do with GetSettingFromAllLocations for
' the template and document folders. Defaults that call ThisAddon, Environment or Path are
' computed when the module is first touched, not at read time. Window sizes, column widths and the
' close delay are kept as strings, so callers must parse them before use.
Imports System.IO
Imports Fenmelix.ACTExpo

Module AppSettings

    Friend TRACING_ON As New ApplicationSettings.BooleanSetting("TracingOn", False)
    ''' <summary>
    ''' Autonumbers.ini is read from this folder, so changing this setting changes where autonumber
    ''' definitions are found.
    ''' </summary>
    Friend TEMPLATE_FOLDER As New ApplicationSettings.StringSetting("DefaultTemplateLocation", ThisAddon.DataFolder & "\Templates")
    Friend DOCUMENT_FOLDER As New ApplicationSettings.StringSetting("DefaultDocumentLocation", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

    Friend EDITOR_WIDTH As New ApplicationSettings.StringSetting("EditorWidth", "850")
    Friend EDITOR_HEIGHT As New ApplicationSettings.StringSetting("EditorHeight", "120")

    Friend ACTION_OPEN As New ApplicationSettings.BooleanSetting("rbOpen", True)
    Friend ACTION_ATTACH As New ApplicationSettings.BooleanSetting("chkAttach", False)
    Friend ACTION_BIDIRECTIONAL As New ApplicationSettings.BooleanSetting("chkBi", False)

    ''' <summary>
    ''' Slot 0 holds Nothing, so the four named entries sit at indices 1 to 4, and a read of index 0
    ''' gets Nothing instead of a setting object.
    ''' </summary>
    Friend LAST_TEMPLATE() As ApplicationSettings.StringSetting = {Nothing, _
                                                                        New ApplicationSettings.StringSetting("LastTemplateContact", Nothing), _
                                                                        New ApplicationSettings.StringSetting("LastTemplateCompany", Nothing), _
                                                                        New ApplicationSettings.StringSetting("LastTemplateGroup", Nothing), _
                                                                        New ApplicationSettings.StringSetting("LastTemplateOpportunity", Nothing)}

    Friend LAST_AUTONUMBER As New ApplicationSettings.StringSetting("LastAutoNumber", Nothing)
    Friend MORE_BUTTON As New ApplicationSettings.BooleanSetting("ButtonMore", False)

    Friend REPLACE As New ApplicationSettings.StringSetting("Replace", Nothing)
    Friend ATTACH_TO_LIBRARY As New ApplicationSettings.BooleanSetting("AttachToTab", False)
    ''' <summary>
    ''' The enum default is stored as text through CStr, so readers must convert it back to an
    ''' AttachmentType.
    ''' </summary>
    Friend ATTACH_TYPE As New ApplicationSettings.StringSetting("AttachType", CStr(AttachmentType.Attach))

    Friend SALES_DATES As New ApplicationSettings.StringSetting("SalesDates", Nothing)
    Friend SALES_OPEN As New ApplicationSettings.BooleanSetting("SalesOpen", True)
    Friend SALES_WON As New ApplicationSettings.BooleanSetting("SalesWon", True)
    Friend SALES_LOST As New ApplicationSettings.BooleanSetting("SalesLost", False)
    Friend SALES_INACTIVE As New ApplicationSettings.BooleanSetting("SalesInactive", False)

    Friend SALES_USERS As New ApplicationSettings.StringSetting("SalesUsers", ALL_USERS)
    Friend SALES_WINDOW_WITH As New ApplicationSettings.StringSetting("SalesWindowWidth", "750")
    Friend SALES_WINDOW_HEIGHT As New ApplicationSettings.StringSetting("SalesWindowHeight", "313")
    ''' <summary>
    ''' Six width slots at indices 0 to 5, each defaulting to "0"; the product array below has five,
    ''' at indices 0 to 4.
    ''' </summary>
    Friend SALES_COLUMN() As ApplicationSettings.StringSetting = {New ApplicationSettings.StringSetting("SalesColumn0", "0"), New ApplicationSettings.StringSetting("SalesColumn1", "0"), New ApplicationSettings.StringSetting("SalesColumn2", "0"), New ApplicationSettings.StringSetting("SalesColumn3", "0"), New ApplicationSettings.StringSetting("SalesColumn4", "0"), New ApplicationSettings.StringSetting("SalesColumn5", "0")}

    ''' <summary>
    ''' The delay is held as the string "3000" and must be parsed to a number before a timer can use
    ''' it.
    ''' </summary>
    Friend CLOSETIMER_DELAY As New ApplicationSettings.StringSetting("CloseTimer", "3000")
    Friend CLOSE_DONOTFORCE As New ApplicationSettings.BooleanSetting("CloseDoNotForce", False)

    ''' <summary>
    ''' The default comes from Path.GetTempPath, which returns the path with a trailing separator.
    ''' </summary>
    Friend TEMP_FOLDER_LOCATION As New ApplicationSettings.StringSetting("TempFolder", Path.GetTempPath)
    Friend SHOW_ATTACH_CONFIRMATION As New ApplicationSettings.BooleanSetting("ShowAttachConfirmation", True)
    Friend SHOW_COUNTRYCODE As New ApplicationSettings.BooleanSetting("ShowCountryCode", False)

    Friend PRODUCT_WINDOW_WITH As New ApplicationSettings.StringSetting("ProductWindowWidth", "612")
    Friend PRODUCT_WINDOW_HEIGHT As New ApplicationSettings.StringSetting("ProductWindowHeight", "229")
    Friend PRODUCT_COLUMN() As ApplicationSettings.StringSetting = {New ApplicationSettings.StringSetting("ProductColumn0", "0"), New ApplicationSettings.StringSetting("ProductColumn1", "0"), New ApplicationSettings.StringSetting("ProductColumn2", "0"), New ApplicationSettings.StringSetting("ProductColumn3", "0"), New ApplicationSettings.StringSetting("ProductColumn4", "0")}

End Module
