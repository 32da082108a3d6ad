' Holds the add-on's shared globals: Initialize must run before log, ini or prog are used, since
' they stay Nothing until then.
Imports Act.Framework
Imports Act.Framework.Semantics
Imports Act.Framework.Logging
Imports System.Reflection
Imports System.Resources
Imports System.Threading

Module modAddon
    Public ActFM As ActFM
    Public log As Log, ini As INI, prog As ProgramDetails
    Public AddonName As String
    Public StartupPath As String

    Public Function GetResource(ByVal key As String) As String
        Try
            ' Any failure, such as a missing resource, returns Nothing instead of raising an
            ' exception.
            Return New ResourceManager("Resources", System.Reflection.Assembly.GetExecutingAssembly).GetString(key, Thread.CurrentThread.CurrentCulture)
        Catch
            Return Nothing
        End Try
    End Function

    Public Sub Initialize()
        Dim temp As String

        StartupPath = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)
        prog = New ProgramDetails(System.Reflection.Assembly.GetExecutingAssembly)

        ini = GetINI("OpportunityStageTrackingTableManager.ini")

        temp = ini.GetKeyValue("Main", "LogPath", "..\Logs\")
        ' Each "..\" in the path is replaced by the add-on's folder: with the default path and a
        ' folder of C:\Addon, the log goes to C:\Addon\Logs\.
        log = New Log(prog.Name, temp.Replace("..\", StartupPath & "\"))
        log.Debug = CBool(ini.GetKeyValue("Main", "DebugMode", False))
    End Sub

End Module
