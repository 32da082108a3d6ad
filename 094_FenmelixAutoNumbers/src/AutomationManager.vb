''' <summary>
''' The automation of a table: whether new records are numbered (AutoRun) and whether the user is
''' asked first, automatically or on a manual run (PromptAuto, PromptManual), read from the table's
''' section of the database's INI file.
''' </summary>
Module AutomationManager
    Friend ReadOnly AutoRun As New Dictionary(Of ACTExpo.ACTFunctions.TableType, Boolean)
    Friend ReadOnly PromptAuto As New Dictionary(Of ACTExpo.ACTFunctions.TableType, Boolean)
    Friend ReadOnly PromptManual As New Dictionary(Of ACTExpo.ACTFunctions.TableType, Boolean)

    ''' <summary>Reads the table's settings again (only "1" is on).</summary>
    Public Sub InitializeAutomation(ByVal Table As ACTExpo.ACTFunctions.TableType)
        Dim ini = AutonumberManager.IniFile()
        Dim section = AutonumberManager.SectionOf(Table)
        AutoRun(Table) = ini.GetKeyValue(section, "AutoRun", "") = "1"
        PromptAuto(Table) = ini.GetKeyValue(section, "PromptAuto", "") = "1"
        PromptManual(Table) = ini.GetKeyValue(section, "PromptManual", "") = "1"
    End Sub
End Module
