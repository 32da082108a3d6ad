' Builds Autonumber objects from the section names of Autonumbers.ini in the current template
' folder. Each call opens the file afresh, so a changed TEMPLATE_FOLDER setting takes effect on
' the next call, and all the Autonumbers made in one call share that one file object.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.ACTFunctions

Public Class AutonumberManager

   Public Shared Function GetAutonumbers(ByVal Table As TableType) As List(Of Autonumber)
      Dim List As New List(Of Autonumber)
      Dim Sections As ArrayList
      Dim _AutonumberFile As OldIniFile

      _AutonumberFile = New OldIniFile(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER) & "\Autonumbers.ini")
      Sections = _AutonumberFile.GetSectionNames()

      For i As Integer = 0 To Sections.Count - 1
         Dim Item As Autonumber

         Item = New Autonumber(CStr(Sections(i)), _AutonumberFile)

         List.Add(Item)
      Next

      ' An empty file yields Nothing rather than an empty list, so callers must test for Nothing
      ' before iterating.
      If List.Count = 0 Then
         Return Nothing
      Else
         Return List
      End If
   End Function

   Public Shared Function NameExists(ByVal Name As String) As Boolean
      Dim Sections As ArrayList
      Dim _AutonumberFile As OldIniFile

      _AutonumberFile = New OldIniFile(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER) & "\Autonumbers.ini")
      Sections = _AutonumberFile.GetSectionNames()

      For i As Integer = 0 To Sections.Count - 1
         Dim Item As Autonumber

         Item = New Autonumber(CStr(Sections(i)), _AutonumberFile)

         ' The match uses the = operator, so whether case matters follows the project's Option
         ' Compare setting.
         If Item.Name = Name Then
            Return True
         End If
      Next

      Return False
   End Function

End Class
