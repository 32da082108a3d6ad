Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ApplicationSettings

''' <summary>
''' The add-on's settings: what the favorites show, how records are named, the add and organize
''' windows, and per kind of record (ACTFunctions.TableType) the favorites' name and the lookups'
''' count and time stamp.
''' </summary>
Module AppSettings
    ' The kinds' names in the settings, by ACTFunctions.TableType (first: the fields below use it).
    Private ReadOnly Kinds As String() = {"", "Contact", "Company", "Group", "Opportunity"}

    Public SHOW_CONTACTFAVORITES As New BooleanSetting("ShowContactFavorites", True)
    Public SHOW_COMPANYFAVORITES As New BooleanSetting("ShowCompanyFavorites", True)
    Public SHOW_GROUPFAVORITES As New BooleanSetting("ShowGroupFavorites", True)
    Public SHOW_OPPFAVORITES As New BooleanSetting("ShowOppFavorites", True)
    Public CONTACTNAMING_USEFULLNAME As New BooleanSetting("ContactNamingUseFullName", True)
    Public APPEND_COMPANYNAME As New BooleanSetting("AppendCompanyName", False)
    Public ADDWINDOW_DONOTSHOW As New BooleanSetting("AddWindowDoNotShow", False)
    Public ADDWINDOW_LEFT As New StringSetting("AddWindowLeft", "0")
    Public ADDWINDOW_TOP As New StringSetting("AddWindowTop", "0")
    Public ARRANGEWINDOW_WIDTH As New StringSetting("ArrangeWindowWidth", "400")
    Public ARRANGEWINDOW_HEIGHT As New StringSetting("ArrangeWindowHeight", "450")
    Public PROMPT_BEFORELOOKUPRESET As New BooleanSetting("PromptBeforeLookupReset", True)
    Public APPENDCOUNT_CONTACTLOOKUP As BooleanSetting = APPENDCOUNT_LOOKUP(ACTFunctions.TableType.Contacts)
    Public APPENDCOUNT_COMPANYLOOKUP As BooleanSetting = APPENDCOUNT_LOOKUP(ACTFunctions.TableType.Companies)
    Public APPENDCOUNT_GROUPLOOKUP As BooleanSetting = APPENDCOUNT_LOOKUP(ACTFunctions.TableType.Groups)
    Public APPENDCOUNT_OPPLOOKUP As BooleanSetting = APPENDCOUNT_LOOKUP(ACTFunctions.TableType.Opportunities)

    Public Function APPENDCOUNT_LOOKUP(ByVal tt As ACTFunctions.TableType) As BooleanSetting
        Return New BooleanSetting("AppendCount" & Kinds(tt) & "Lookup", False)
    End Function

    Public Function APPENDTS_LOOKUP(ByVal tt As ACTFunctions.TableType) As BooleanSetting
        Return New BooleanSetting("AppendTS" & Kinds(tt) & "Lookup", False)
    End Function

    Public Function NAME_FAVORITES(ByVal tt As ACTFunctions.TableType) As StringSetting
        Return New StringSetting("Name" & Kinds(tt) & "Favorites", Kinds(tt) & " Favorites")
    End Function
End Module
