Imports Fenmelix.ACTExpo

''' <summary>The add-on's settings (registry); the per-table ones are indexed by ACTFunctions.TableType.</summary>
Module AppSettings
    ''' <summary>The main window's last choice: 0 check record, 1 check number, 2 lookup wizard.</summary>
    Friend LAST_RB As New ApplicationSettings.StringSetting("LastChoice", "0")
    Friend LIST_FOLDER As New ApplicationSettings.StringSetting("ListFolder", Plugin.ThisAddon.DataFolder)
    Friend WARNING_DAYS As New ApplicationSettings.StringSetting("WarningDays", "30")
    Friend TRACING_ON As New ApplicationSettings.BooleanSetting("TracingOn", False)
    ''' <summary>The default phone fields ("Phone,Mobile,").</summary>
    Friend FIELD_LIST As ApplicationSettings.StringSetting() = PerTable("FieldList", "")
    ' The wizard's last list files, action, lookup and fields.
    Friend FILES As ApplicationSettings.StringSetting() = PerTable("Files", "")
    Friend ACTION As ApplicationSettings.StringSetting() = PerTable("Action", "0")
    Friend LOOKUP As ApplicationSettings.StringSetting() = PerTable("Lookup", "0")
    Friend LOOKUPFIELDS As ApplicationSettings.StringSetting() = PerTable("LookupFields", "")

    Private Function PerTable(ByVal Name As String, ByVal DefaultValue As String) As ApplicationSettings.StringSetting()
        Dim s(ACTFunctions.TableType.Opportunities) As ApplicationSettings.StringSetting
        For t As Integer = 0 To s.Length - 1
            s(t) = New ApplicationSettings.StringSetting(Name & t, DefaultValue)
        Next
        Return s
    End Function
End Module
