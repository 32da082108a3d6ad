' Reads and writes autonumbers as INI sections of the current database's settings file, each
' section named by table and autonumber name. IniFile works out the file from the DataPath setting
' on every call, so every read and write goes to the file of whichever database is open at that
' moment. GetAutonumbers rebuilds Autonumber objects from the keys Save writes. Delete removes the
' whole section under the same name, so a rename must delete under the old name before saving
' under the new one.
Imports Fenmelix.ACTExpo

''' <summary>
''' The autonumbers of the database, kept in its INI file (DataPath\database.ini): a section per
''' autonumber, "[Table:Name]", beside the table's own section ([Contact], [Company], [Group],
''' [Opportunity]: AutoRun, PromptAuto, PromptManual).
''' </summary>
Module AutonumberManager
    Friend ReadOnly Tables As ACTFunctions.TableType() = {ACTFunctions.TableType.Contact, ACTFunctions.TableType.Company, ACTFunctions.TableType.Group, ACTFunctions.TableType.Opportunity}

    ''' <summary>The table's section name.</summary>
    Friend Function SectionOf(ByVal Table As ACTFunctions.TableType) As String
        ' The enum's name, e.g. "Contact", is the table's own section and, with ":" and a name,
        ' the start of its autonumbers' sections, e.g. "Contact:Invoice".
        Return Table.ToString()
    End Function

    ''' <summary>The INI file of the current database.</summary>
    Friend Function IniFile() As Files.OldIniFile
        Dim folder As String = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)
        ' CreateDirectory does nothing when the folder already exists, so the first read on a new
        ' data folder still gets a file path that can be written.
        IO.Directory.CreateDirectory(folder)
        Return New Files.OldIniFile(IO.Path.Combine(folder, ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL) & ".ini"))
    End Function

    Public Function GetAutonumbers(ByVal Table As ACTFunctions.TableType) As List(Of Autonumber)
        Dim ini = IniFile()
        Dim prefix = SectionOf(Table) & ":"
        Dim list As New List(Of Autonumber)
        For Each section As String In ini.GetSectionNames()
            ' The colon in the prefix keeps the table's own "Contact" section and other tables'
            ' autonumbers out; case is ignored.
            If Not section.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then Continue For
            list.Add(New Autonumber With {.Name = section.Substring(prefix.Length), .Table = Table,
                                          .TargetFieldName = ini.GetKeyValue(section, "Field"),
                                          .Syntax = ini.GetKeyValue(section, "Syntax"),
                                          .NextNumber = CInt(Val(ini.GetKeyValue(section, "NextNumber", "1"))),
                                          .Digits = CInt(Val(ini.GetKeyValue(section, "Digits", "0"))),
                                          .Step = CInt(Val(ini.GetKeyValue(section, "Step", "1"))),
                                          .Overwrite = CType(Val(ini.GetKeyValue(section, "Overwrite", "0")), Autonumber.OverWriteType)})
        Next
        ' Sorted by name, so every list and combo box fed from here shows the same order.
        Return list.OrderBy(Function(a) a.Name).ToList()
    End Function

    Public Sub Save(ByVal an As Autonumber)
        Dim ini = IniFile()
        Dim section = SectionOf(an.Table) & ":" & an.Name
        ini.SetKeyValue(section, "Field", an.TargetFieldName)
        ini.SetKeyValue(section, "Syntax", an.Syntax)
        ini.SetKeyValue(section, "NextNumber", CStr(an.NextNumber))
        ini.SetKeyValue(section, "Digits", CStr(an.Digits))
        ini.SetKeyValue(section, "Step", CStr(an.Step))
        ini.SetKeyValue(section, "Overwrite", CStr(CInt(an.Overwrite)))
    End Sub

    Public Function Delete(ByVal an As Autonumber) As Boolean
        Return IniFile().DeleteSection(SectionOf(an.Table) & ":" & an.Name)
    End Function
End Module
