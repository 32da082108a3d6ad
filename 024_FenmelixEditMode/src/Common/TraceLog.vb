' Writes a timestamped diagnostic log into the add-on's data folder. The constructor makes sure
' the Fenmelix folder and the add-on data folder exist. When tracing is on, it then recreates the
' log file and writes a header with the database, the user, ACT install details from the registry,
' and the add-on version. Write appends only while TracingOn is true and flushes each line, and
' Close releases the file. Exceptions while writing are swallowed.
Imports System.IO

Namespace Common
Friend Class TraceLog

    Private _sw As StreamWriter
    Private _TracingOn As Boolean
    Private _FileName As String

    Sub New(ByVal FileName As String, ByVal TracingOn As Boolean)

        _FileName = Plugin.ThisAddon.DataFolder & "\" & FileName

        Dim di As New DirectoryInfo(UserApplicationFolder & "\Fenmelix")

        ' Without the parent folder, both levels are created; otherwise only the add-on's own
        ' folder is created if missing.
        If Not di.Exists Then

            di.Create()
            Directory.CreateDirectory(Plugin.ThisAddon.DataFolder)

        Else

            di = New DirectoryInfo(Plugin.ThisAddon.DataFolder)

            If Not di.Exists Then di.Create()

        End If

        _TracingOn = TracingOn

        ' If tracing starts off, no file is opened, so later turning TracingOn on writes nothing;
        ' the exception from the missing writer is caught in Write.
        If TracingOn Then InitializeLogFile(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version)

    End Sub

    Private Sub InitializeLogFile(ByVal AppName As String, ByVal Version As String)

        Try
            ' CreateText overwrites any earlier log, so each session starts a fresh file.
            _sw = File.CreateText(_FileName)
            Write("Database: " & Plugin.ACTAPPL.PADFileToOpen)

            If Plugin.ACTAPPL.ActFramework.IsLoggedOn Then
                Write("Current User: " & Plugin.ACTAPPL.ActFramework.CurrentUser.UserLogOn)
            End If

            Write("ACT Version: " & GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"))
            Write("ACT Path: " & GetInfoFromACTReg("Install", "InstallPath"))
            Write("Product: " & GetInfoFromACTReg("Install", "ProductID"))
            Write("Product type: " & GetInfoFromACTReg("Install", "Type"))
            Write("Language: " & GetInfoFromACTReg("Install", "Language"))

            Write(AppName & " " & Version)
            ' The separator is written directly, so it carries no timestamp.
            _sw.WriteLine("-------------------------------------")
            _sw.Flush()
        Catch ex As Exception
        End Try

    End Sub

    Sub Close()

        If _sw IsNot Nothing Then _sw.Close()
        Finalize()

    End Sub

    Property TracingOn() As Boolean
        Get
            TracingOn = _TracingOn
        End Get
        Set(ByVal Value As Boolean)
            _TracingOn = Value
        End Set
    End Property

    Sub Write(ByVal Text As String)

        If TracingOn Then

            Try
                _sw.WriteLine("(" & Now & "): " & Text)
                _sw.Flush()
            Catch ex As Exception
            End Try

        End If

    End Sub

    Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
        Dim ACTReg As Microsoft.Win32.RegistryKey
        Dim sRes As String = ""

        Try
            ACTReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
            If ACTReg IsNot Nothing Then sRes = ACTReg.GetValue(ValueName) : ACTReg.Close()
            ' The current-user hive is tried only when the local-machine lookup produced an empty
            ' result.
            If sRes = "" Then ACTReg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName) Else ACTReg = Nothing
            If ACTReg IsNot Nothing Then sRes = ACTReg.GetValue(ValueName) : ACTReg.Close()
        Catch ex As Exception
        End Try

        Return sRes
    End Function

End Class
End Namespace
