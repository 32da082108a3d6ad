Imports Fenmelix.ACTExpo

''' <summary>
''' The choices an export runs on: the template, the date range (EndDate is the first day not
''' shown), the activities' filters (types, priorities and users; none chosen means all of them) and
''' the display options handed to the Excel add-in. They are kept in a settings file (an ini file,
''' Last.CAL), so the main window shows the last choices again.
''' </summary>
Public Class clsSettings
    Private Const cSection As String = "Settings"

    Public Template As String = ""
    Public StartDate As Date = Today
    Public EndDate As Date = Today.AddDays(7)
    Public ShowCleared As Boolean
    Public DoNotPrintEmpty As Boolean
    Public DoNotPrintWeekEnds As Boolean
    Public UseColors As Boolean = True
    Public AutoFit As Boolean = True
    Public DoNotStrikeThrough As Boolean
    Public Types As New List(Of String)
    Public Priorities As New List(Of String)
    Public Users As New List(Of String)

    Public ReadOnly Property TypesForDisplay As String
        Get
            Return ForDisplay(Types)
        End Get
    End Property

    Public ReadOnly Property PrioritiesForDisplay As String
        Get
            Return ForDisplay(Priorities)
        End Get
    End Property

    Public ReadOnly Property UsersForDisplay As String
        Get
            Return ForDisplay(Users)
        End Get
    End Property

    Private Shared Function ForDisplay(ByVal Chosen As List(Of String)) As String
        If Chosen.Count = 0 Then Return "All"
        Return String.Join(", ", Chosen)
    End Function

    ''' <summary>Reads the choices kept in the file; what it lacks keeps its default.</summary>
    Public Sub Load(ByVal FileName As String)
        If Not IO.File.Exists(FileName) Then Return
        Dim ini As New Files.OldIniFile(FileName)
        Template = ini.GetKeyValue(cSection, "Template", Template)
        StartDate = CDate(ini.GetKeyValue(cSection, "StartDate", StartDate.ToString("yyyy-MM-dd")))
        EndDate = CDate(ini.GetKeyValue(cSection, "EndDate", EndDate.ToString("yyyy-MM-dd")))
        ShowCleared = CBool(ini.GetKeyValue(cSection, "ShowCleared", ShowCleared.ToString))
        DoNotPrintEmpty = CBool(ini.GetKeyValue(cSection, "DoNotPrintEmpty", DoNotPrintEmpty.ToString))
        DoNotPrintWeekEnds = CBool(ini.GetKeyValue(cSection, "DoNotPrintWeekEnds", DoNotPrintWeekEnds.ToString))
        UseColors = CBool(ini.GetKeyValue(cSection, "UseColors", UseColors.ToString))
        AutoFit = CBool(ini.GetKeyValue(cSection, "AutoFit", AutoFit.ToString))
        DoNotStrikeThrough = CBool(ini.GetKeyValue(cSection, "DoNotStrikeThrough", DoNotStrikeThrough.ToString))
        Types = ReadList(ini, "Types")
        Priorities = ReadList(ini, "Priorities")
        Users = ReadList(ini, "Users")
    End Sub

    Private Shared Function ReadList(ByVal ini As Files.OldIniFile, ByVal Key As String) As List(Of String)
        Return ini.GetKeyValue(cSection, Key).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries).ToList()
    End Function

    Public Sub Save(ByVal FileName As String)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FileName))
        Dim ini As New Files.OldIniFile(FileName)
        ini.SetKeyValue(cSection, "Template", Template)
        ini.SetKeyValue(cSection, "StartDate", StartDate.ToString("yyyy-MM-dd"))
        ini.SetKeyValue(cSection, "EndDate", EndDate.ToString("yyyy-MM-dd"))
        ini.SetKeyValue(cSection, "ShowCleared", ShowCleared.ToString)
        ini.SetKeyValue(cSection, "DoNotPrintEmpty", DoNotPrintEmpty.ToString)
        ini.SetKeyValue(cSection, "DoNotPrintWeekEnds", DoNotPrintWeekEnds.ToString)
        ini.SetKeyValue(cSection, "UseColors", UseColors.ToString)
        ini.SetKeyValue(cSection, "AutoFit", AutoFit.ToString)
        ini.SetKeyValue(cSection, "DoNotStrikeThrough", DoNotStrikeThrough.ToString)
        ini.SetKeyValue(cSection, "Types", String.Join(";", Types))
        ini.SetKeyValue(cSection, "Priorities", String.Join(";", Priorities))
        ini.SetKeyValue(cSection, "Users", String.Join(";", Users))
    End Sub
End Class
