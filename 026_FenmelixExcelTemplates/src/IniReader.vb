''' <summary>
''' The ini files the add-on reads and writes (Autonumbers.ini in the template folder, Return.fld,
''' db.fld): the add-on library's ini file (ACTExpo.Files.OldIniFile) under the names this add-on
''' calls, ReadString and Write.
''' </summary>
Public Class IniReader
    Inherits Fenmelix.ACTExpo.Files.OldIniFile

    Public Sub New(ByVal FullPath As String)
        MyBase.New(FullPath)
    End Sub

    Public Function ReadString(ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String
        Return GetKeyValue(Section, Key, DefaultValue)
    End Function

    Public Sub Write(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        SetKeyValue(Section, Key, Value)
    End Sub
End Class
