Imports Fenmelix.ACTExpo.Files

''' <summary>The autonumbers: one section each of Autonumbers.ini in the template folder.</summary>
Public Class AutonumberManager

    Private Shared Function AutonumberFile() As OldIniFile
        Return New OldIniFile(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER) & "\Autonumbers.ini")
    End Function

    ''' <summary>Every autonumber of the file (an empty list when there is none).</summary>
    Public Shared Function GetAutonumbers() As List(Of Autonumber)
        Dim file = AutonumberFile()
        Return (From name In file.GetSectionNames().Cast(Of String)() Select New Autonumber(name, file)).ToList()
    End Function

    Public Shared Function NameExists(ByVal Name As String) As Boolean
        Return GetAutonumbers().Any(Function(a) a.Name = Name)
    End Function

End Class
