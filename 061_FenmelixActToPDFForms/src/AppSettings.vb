''' <summary>
''' Declares the add-in's persisted options as module-level setting objects, each pairing a storage
''' key with a default value. Other code reads them through the add-in's ApplicationSettings, as
''' Autonumber and AutonumberManager do with GetSettingFromAllLocations. Window sizes and column
''' widths are kept as strings such as "930", so callers must parse them before use, while on/off
''' choices are Boolean settings. The column groups are arrays read by index. Every default is
''' computed once, when the module is first touched, so Plugin.ThisAddon must already be usable at
''' that moment. Later changes to its DataFolder do not alter these defaults.
''' </summary>
Module AppSettings
    Friend DATAPATH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("DataPath", Plugin.ThisAddon.DataFolder)
    ''' <summary>
    ''' AutonumberManager looks for Autonumbers.ini in this folder. By default it is the Forms
    ''' subfolder of the add-in's data folder, so a data folder X gives X\Forms.
    ''' </summary>
    Friend DEFAULTFORM_FOLDER As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("DefaultFormFolder", Plugin.ThisAddon.DataFolder & "\Forms")
    ''' <summary>
    ''' Autonumber.DefaultDocumentLocation falls back to this value when an autonumber section has
    ''' no DocumentLocation key. It defaults to the user's Personal (My Documents) folder.
    ''' </summary>
    Friend DOCUMENT_FOLDER As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("DocumentFolder", Environment.GetFolderPath(Environment.SpecialFolder.Personal))
    ''' <summary>
    ''' Stored as text, so the "930" and "240" defaults must be converted to numbers before they are
    ''' used as a size.
    ''' </summary>
    Friend EDITOR_WIDTH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("EditorWidth", "930")
    Friend EDITOR_HEIGHT As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("EditorHeight", "240")
    ''' <summary>
    ''' Defaults to Nothing rather than an empty string, so readers must handle an unset value.
    ''' </summary>
    Friend SALES_DATES As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SalesDates", Nothing)
    Friend SALES_OPEN As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("SalesOpen", True)
    Friend SALES_WON As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("SalesWon", True)
    Friend SALES_LOST As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("SalesLost", False)
    Friend SALES_INACTIVE As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("SalesInactive", False)
    ''' <summary>
    ''' Defaults to Plugin.ALL_USERS, read from Plugin when this module initialises.
    ''' </summary>
    Friend SALES_USERS As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SalesUsers", Plugin.ALL_USERS)
    Friend SALES_WINDOW_WITH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SalesWindowWidth", "750")
    Friend SALES_WINDOW_HEIGHT As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SalesWindowHeight", "313")
    ''' <summary>
    ''' Six settings, SalesColumn0 to SalesColumn5, each defaulting to "0". Index i holds the key
    ''' ending in i, so the valid indices are 0 to 5.
    ''' </summary>
    Friend SALES_COLUMN() As Fenmelix.ACTExpo.ApplicationSettings.StringSetting = New Fenmelix.ACTExpo.ApplicationSettings.StringSetting() {New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SalesColumn0", "0"), _
                                                                                                                                                   New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SalesColumn1", "0"), _
                                                                                                                                                   New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SalesColumn2", "0"), _
                                                                                                                                                   New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SalesColumn3", "0"), _
                                                                                                                                                   New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SalesColumn4", "0"), _
                                                                                                                                                   New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("SalesColumn5", "0")}

    Friend PRODUCTS_WINDOW_WITH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("ProductsWindowWidth", "750")
    Friend PRODUCTS_WINDOW_HEIGHT As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("ProductsWindowHeight", "313")
    ''' <summary>
    ''' Five settings with indices 0 to 4, using the same key pattern and "0" default as the sales
    ''' columns.
    ''' </summary>
    Friend PRODUCTS_COLUMN() As Fenmelix.ACTExpo.ApplicationSettings.StringSetting = New Fenmelix.ACTExpo.ApplicationSettings.StringSetting() {New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("ProductsColumn0", "0"), _
                                                                                                                                                       New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("ProductsColumn1", "0"), _
                                                                                                                                                       New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("ProductsColumn2", "0"), _
                                                                                                                                                       New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("ProductsColumn3", "0"), _
                                                                                                                                                       New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("ProductsColumn4", "0")}

    ' The custom-record window: its size, its four column widths and the fields shown in them.
    Friend CUSTOMRECORD_WINDOW_WITH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("CustomRecordWindowWidth", "750")
    Friend CUSTOMRECORD_WINDOW_HEIGHT As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("CustomRecordWindowHeight", "313")
    ''' <summary>
    ''' Enumerable.Range(0, 4) yields 0, 1, 2 and 3, so the array holds the keys CustomRecordColumn0
    ''' to CustomRecordColumn3 at the matching indices.
    ''' </summary>
    Friend CUSTOMRECORD_COLUMN() As Fenmelix.ACTExpo.ApplicationSettings.StringSetting = (From i In Enumerable.Range(0, 4) Select New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("CustomRecordColumn" & i, "0")).ToArray()
    ''' <summary>
    ''' These four are numbered 1 to 4 and stored under CustomRecordField keys, while the width
    ''' array above is indexed 0 to 3. Their default is an empty string, not Nothing.
    ''' </summary>
    Friend CUSTOMRECORD_COLUMN1 As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("CustomRecordField1", "")
    Friend CUSTOMRECORD_COLUMN2 As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("CustomRecordField2", "")
    Friend CUSTOMRECORD_COLUMN3 As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("CustomRecordField3", "")
    Friend CUSTOMRECORD_COLUMN4 As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("CustomRecordField4", "")

    Friend ACTION_OPEN As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("rbOpen", True)
    Friend ACTION_ATTACH As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("chkAttach", False)
    ''' <summary>
    ''' Slot 0 is Nothing and has no key, so only indices 1 to 4 are usable: 1 for contact, 2 for
    ''' company, 3 for group and 4 for opportunity. Calling a member on slot 0 raises a
    ''' NullReferenceException.
    ''' </summary>
    Friend LAST_TEMPLATE() As Fenmelix.ACTExpo.ApplicationSettings.StringSetting = New Fenmelix.ACTExpo.ApplicationSettings.StringSetting() {Nothing, _
                                                                                                                                                  New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("LastTemplateContact", Nothing), _
                                                                                                                                                  New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("LastTemplateCompany", Nothing), _
                                                                                                                                                  New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("LastTemplateGroup", Nothing), _
                                                                                                                                                  New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("LastTemplateOpportunity", Nothing)}
    ''' <summary>
    ''' Defaults to Nothing, like SalesDates, so an unset value must be checked before use.
    ''' </summary>
    Friend LAST_AUTONUMBER As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("LastAutoNumber", Nothing)
    Friend MORE_BUTTON As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("ButtonMore", False)
    ''' <summary>
    ''' Unlike the other sizes, this one defaults to an empty string, so parsing code must cope with
    ''' "" before any width has been saved.
    ''' </summary>
    Friend MAIN_WITH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("MainWidth", "")
    Friend SETTINGS_ALLUSERS As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("AllUsers", True)
    Friend FORCE_CURRENCY As New Fenmelix.ACTExpo.ApplicationSettings.BooleanSetting("ForceCurrency", True)
    Friend FREQUENT_DOCUMENTS As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("Frequent", "")
    Friend PREF_WINDOW_WIDTH As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("PrefWindowWidth", "642")
    Friend PREF_WINDOW_HEIGHT As New Fenmelix.ACTExpo.ApplicationSettings.StringSetting("PrefWindowHeight", "488")

End Module
