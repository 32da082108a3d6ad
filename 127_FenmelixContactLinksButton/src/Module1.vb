' Holds the application name and version strings used within the assembly.
Imports System.resources
Imports System.Reflection
Imports Fenmelix.Act.Controls

Friend Module Module1
 
    Public cAppName As String = "ContactLinks"
    Public cAppVersion As String = "5.4.0"

End Module
