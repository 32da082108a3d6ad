' The add-on's settings (012's AppSettings, with the keys only the second generation reads).
Imports System.Text.RegularExpressions
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' Each field is a ReadOnly setting object built when the module is first used, pairing a stored
''' key (the first argument) with its default (the second). Many key strings differ from the field
''' names, so search by key when tracing a stored value: RESULTWOPARENT_* use NoParentWindow*,
''' LASTSOFTWAREUPDATE_CHECK uses LastSoftwareCheck, and DISABLE_ADMINBLOCK_RESETIMPORTS uses
''' DisableResetImportsAdminBlock.
''' </summary>
Friend Module AppSettings

    ''' <summary>
    ''' Stored under the short key "Last", not a key containing "Form".
    ''' </summary>
    Friend ReadOnly LASTFORM As New ApplicationSettings.StringSetting("Last", "")

    Friend ReadOnly APIKEY As New ApplicationSettings.StringSetting("APIKey", "")

    Friend ReadOnly CUSTOMERID As New ApplicationSettings.StringSetting("CustomerID", "")

    ''' <summary>
    ''' Unlike the quoted window sizes further down, the four edit-label dimensions pass their
    ''' defaults to a StringSetting as numbers, 160 and 470.
    ''' </summary>
    Friend ReadOnly EDITLABEL_HEIGHT As New ApplicationSettings.StringSetting("EditLabelHeight", 160)

    Friend ReadOnly EDITLABEL_WIDTH As New ApplicationSettings.StringSetting("EditLabelWidth", 470)

    Friend ReadOnly EDITLABEL2_HEIGHT As New ApplicationSettings.StringSetting("EditLabel2Height", 160)

    Friend ReadOnly EDITLABEL2_WIDTH As New ApplicationSettings.StringSetting("EditLabel2Width", 470)

    Friend ReadOnly LASTSOFTWAREUPDATE_CHECK As New ApplicationSettings.StringSetting("LastSoftwareCheck", "")

    ''' <summary>
    ''' Four window settings follow, and the left and top defaults repeat the width and height
    ''' numbers: left 620, top 230.
    ''' </summary>
    Friend ReadOnly RESULTWOPARENT_WINDOWWIDTH As New ApplicationSettings.StringSetting("NoParentWindowWidth", "620")

    Friend ReadOnly RESULTWOPARENT_WINDOWHEIGHT As New ApplicationSettings.StringSetting("NoParentWindowHeight", "230")

    Friend ReadOnly RESULTWOPARENT_WINDOWLEFT As New ApplicationSettings.StringSetting("NoParentWindowLeft", "620")

    Friend ReadOnly RESULTWOPARENT_WINDOWTOP As New ApplicationSettings.StringSetting("NoParentWindowTop", "230")

    Friend ReadOnly RESULTWOPARENT_COLWIDTH0 As New ApplicationSettings.StringSetting("NoParentWindowColWidth0", "200")

    Friend ReadOnly RESULTWOPARENT_COLWIDTH1 As New ApplicationSettings.StringSetting("NoParentWindowColWidth1", "200")

    Friend ReadOnly MULTIPAGES_WINDOW_WIDTH As New ApplicationSettings.StringSetting("MultipagesWindowWidth", "645")

    Friend ReadOnly MULTIPAGES_WINDOW_HEIGHT As New ApplicationSettings.StringSetting("MultipagesWindowHeight", "538")

    ''' <summary>
    ''' The seven MAX_* settings, down to MAX_DEPTH, also take numeric defaults (30, 10, 12, 16, 4,
    ''' 16, 32), although each one is a StringSetting.
    ''' </summary>
    Friend ReadOnly MAX_POOL_SIZE As New ApplicationSettings.StringSetting("MaxPoolSize", 30)

    Friend ReadOnly MAX_MESS_SIZE As New ApplicationSettings.StringSetting("MaxMessSize", 10)

    Friend ReadOnly MAX_STRINGCONTENT_LENGTH As New ApplicationSettings.StringSetting("MaxStringContentLength", 12)

    Friend ReadOnly MAX_ARRAY_LENGTH As New ApplicationSettings.StringSetting("MaxArrayLength", 16)

    Friend ReadOnly MAX_BYTESPERREAD As New ApplicationSettings.StringSetting("MaxBytesPerRead", 4)

    Friend ReadOnly MAX_NAMETABLECHAR_COUNT As New ApplicationSettings.StringSetting("MaxNameTableCharCount", 16)

    Friend ReadOnly MAX_DEPTH As New ApplicationSettings.StringSetting("MaxDepth", 32)

    ''' <summary>
    ''' These cover the next-page window size and its first column width, with defaults of 556 by
    ''' 440 and 150.
    ''' </summary>
    Friend ReadOnly NEXTPAGE_WIDTH As New ApplicationSettings.StringSetting("NextPageWidth", "556")

    Friend ReadOnly NEXTPAGE_HEIGHT As New ApplicationSettings.StringSetting("NextPageHeight", "440")

    Friend ReadOnly NEXTPAGE_COL0 As New ApplicationSettings.StringSetting("NextPageCol0", "150")

    Friend ReadOnly CUSTOMSTYLESHEETPAGE_WIDTH As New ApplicationSettings.StringSetting("CSSPageWidth", "430")

    Friend ReadOnly CUSTOMSTYLESHEETPAGE_HEIGHT As New ApplicationSettings.StringSetting("CSSPageHeight", "430")

    ''' <summary>
    ''' The day count is kept as the text "14", not as a number.
    ''' </summary>
    Friend ReadOnly NUMBER_DAYS As New ApplicationSettings.StringSetting("NumberDays", "14")

    ''' <summary>
    ''' This is the first BooleanSetting, and the list flag is on by default, while the two
    ''' admin-block flags below default to False.
    ''' </summary>
    Friend ReadOnly DISPLAY_IN_LIST As New ApplicationSettings.BooleanSetting("DisplayInList", True)

    Friend ReadOnly DISABLE_ADMINBLOCK_IMPORTSETTINGS As New ApplicationSettings.BooleanSetting("DisableAdminBlockImportSettings", False)

    Friend ReadOnly DISABLE_ADMINBLOCK_RESETIMPORTS As New ApplicationSettings.BooleanSetting("DisableResetImportsAdminBlock", False)

    Friend ReadOnly MASTER_DB As New ApplicationSettings.StringSetting("MasterDB", "")

    ''' <summary>
    ''' This default is evaluated once, on first use of the module, so Plugin.ThisAddon must already
    ''' be set by then.
    ''' </summary>
    Friend ReadOnly STYLE_FOLDER As New ApplicationSettings.StringSetting("StyleFolder", System.IO.Path.Combine(Plugin.ThisAddon.DataFolder, "Styles"))

    ''' <summary>
    ''' The gallery page is kept as text and starts at "0", and the category default is the literal
    ''' "All categories".
    ''' </summary>
    Friend ReadOnly LAST_GALLERYPAGE As New ApplicationSettings.StringSetting("LastGalleryPage", "0")

    Friend ReadOnly LAST_GALLERYCATEGORY As New ApplicationSettings.StringSetting("LastGalleryCategory", "All categories")

    ''' <summary>
    ''' These import-section switches are all on by default, and LASTIMPORT_ROUNDCORNERS_ON at the
    ''' end of the module belongs with them and also defaults to True.
    ''' </summary>
    Friend ReadOnly LASTIMPORT_GENERAL_ON As New ApplicationSettings.BooleanSetting("LastImportGeneralOn", True)

    Friend ReadOnly LASTIMPORT_COLORS_ON As New ApplicationSettings.BooleanSetting("LastImportColorsOn", True)

    Friend ReadOnly LASTIMPORT_FONTS_ON As New ApplicationSettings.BooleanSetting("LastImportFontsOn", True)

    Friend ReadOnly LASTIMPORT_BORDERS_ON As New ApplicationSettings.BooleanSetting("LastImportBordersOn", True)

    Friend ReadOnly LASTIMPORT_CALLOUTS_ON As New ApplicationSettings.BooleanSetting("LastImportCalloutsOn", True)

    ''' <summary>
    ''' These are window sizes for several dialogs, each kept as a quoted width and height.
    ''' </summary>
    Friend ReadOnly EDITLAYOUT_WINDOW_WIDTH As New ApplicationSettings.StringSetting("EditLayoutWindowWidth", "800")

    Friend ReadOnly EDITLAYOUT_WINDOW_HEIGHT As New ApplicationSettings.StringSetting("EditLayoutWindowHeight", "600")

    Friend ReadOnly EMAILTOSUBMITTER_WINDOW_WIDTH As New ApplicationSettings.StringSetting("EmailToSubmitterWindowWidth", "640")

    Friend ReadOnly EMAILTOSUBMITTER_WINDOW_HEIGHT As New ApplicationSettings.StringSetting("EmailToSubmitterWindowHeight", "560")

    Friend ReadOnly GOOGLETRACKING_WINDOW_WIDTH As New ApplicationSettings.StringSetting("GoogleTrackingWindowWidth", "480")

    Friend ReadOnly GOOGLETRACKING_WINDOW_HEIGHT As New ApplicationSettings.StringSetting("GoogleTrackingWindowHeight", "300")

    ''' <summary>
    ''' Of the four grid column widths, the first two default to 200 and the last two to 70.
    ''' </summary>
    Friend ReadOnly GRID_COLUMN_WIDTH0 As New ApplicationSettings.StringSetting("GridColumnWidth0", "200")

    Friend ReadOnly GRID_COLUMN_WIDTH1 As New ApplicationSettings.StringSetting("GridColumnWidth1", "200")

    Friend ReadOnly GRID_COLUMN_WIDTH2 As New ApplicationSettings.StringSetting("GridColumnWidth2", "70")

    Friend ReadOnly GRID_COLUMN_WIDTH3 As New ApplicationSettings.StringSetting("GridColumnWidth3", "70")

    ''' <summary>
    ''' This flag is declared apart from the other LASTIMPORT_* flags but is keyed and defaulted the
    ''' same way.
    ''' </summary>
    Friend ReadOnly LASTIMPORT_ROUNDCORNERS_ON As New ApplicationSettings.BooleanSetting("LastImportRoundCornersOn", True)

End Module
