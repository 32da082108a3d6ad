' Declares the add-on's stored settings as module-level fields, each pairing a storage key with a
' default value. Other code resolves them through the add-on's ApplicationSettings object; for
' example, the autonumber manager reads TEMPLATE_FOLDER with GetSettingFromAllLocations.
Imports Fenmelix.ACTExpo

Friend Module AppSettings

    Friend TRACING_ON As New ApplicationSettings.BooleanSetting("TracingOn", False)
    ''' <summary>
    ''' The default template folder is a Templates subfolder of the add-on's data folder, and the
    ''' autonumber code appends "\Autonumbers.ini" to whatever value this resolves to.
    ''' </summary>
    Friend TEMPLATE_FOLDER As New ApplicationSettings.StringSetting("DefaultTemplateLocation", Plugin.ThisAddon.DataFolder & "\Templates")
    Friend DOCUMENT_FOLDER As New ApplicationSettings.StringSetting("DefaultDocumentLocation", Environment.GetFolderPath(Environment.SpecialFolder.Personal))
    ''' <summary>
    ''' Editor sizes are stored as strings ("850", "120"), so readers must convert them to numbers
    ''' before use.
    ''' </summary>
    Friend EDITOR_WIDTH As New ApplicationSettings.StringSetting("EditorWidth", "850")
    Friend EDITOR_HEIGHT As New ApplicationSettings.StringSetting("EditorHeight", "120")
    Friend ACTION_OPEN As New ApplicationSettings.BooleanSetting("rbOpen", True)
    Friend ACTION_ATTACH As New ApplicationSettings.BooleanSetting("chkAttach", False)
    Friend ACTION_BIDIRECTIONAL As New ApplicationSettings.BooleanSetting("chkBi", False)
    ''' <summary>
    ''' Slot 0 is Nothing, and slots 1 to 4 hold the contact, company, group and opportunity keys,
    ''' the same five-slot layout as AutonumberManager.TABLE_IDENTIFICATOR. Indexing with 0
    ''' therefore yields Nothing rather than a setting.
    ''' </summary>
    Friend LAST_TEMPLATE As ApplicationSettings.StringSetting() = {Nothing, _
        New ApplicationSettings.StringSetting("LastTemplateContact", Nothing), _
        New ApplicationSettings.StringSetting("LastTemplateCompany", Nothing), _
        New ApplicationSettings.StringSetting("LastTemplateGroup", Nothing), _
        New ApplicationSettings.StringSetting("LastTemplateOpportunity", Nothing)}
    Friend LAST_AUTONUMBER As New ApplicationSettings.StringSetting("LastAutoNumber", Nothing)
    Friend MORE_BUTTON As New ApplicationSettings.BooleanSetting("ButtonMore", False)
    Friend REPLACE As New ApplicationSettings.StringSetting("Replace", Nothing)
    Friend ATTACH_TO_LIBRARY As New ApplicationSettings.BooleanSetting("AttachToTab", False)
    ''' <summary>
    ''' The attach type is stored as the string "0", not as a number.
    ''' </summary>
    Friend ATTACH_TYPE As New ApplicationSettings.StringSetting("AttachType", CStr(0))
    Friend CLOSETIMER_DELAY As New ApplicationSettings.StringSetting("CloseTimer", "3000")
    Friend CLOSE_DONOTFORCE As New ApplicationSettings.BooleanSetting("CloseDoNotForce", False)
    ''' <summary>
    ''' The system temp path is read once, when the module initialises.
    ''' </summary>
    Friend TEMP_FOLDER_LOCATION As New ApplicationSettings.StringSetting("TempFolder", IO.Path.GetTempPath())
    ''' <summary>
    ''' The key text is used exactly as written, so renaming it would orphan any stored value.
    ''' </summary>
    Friend FORCE_DATEFORMAT As New ApplicationSettings.StringSetting("ForceateFormat", "")

End Module
