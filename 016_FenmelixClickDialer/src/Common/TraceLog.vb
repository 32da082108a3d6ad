' Writes a timestamped diagnostic log to a file in the add-on's per-user data folder. The
' constructor creates the folders; if tracing starts on, it also recreates the file with a header
' of database, user and ACT install details read from the registry. Write appends only while
' TracingOn is set, and it depends on the writer opened during that header step. If tracing is
' switched on later, without that step, each write throws inside its Try and nothing is logged.
' Close releases the writer.
Imports System.IO
Imports Microsoft.Win32

Namespace Common
Friend Class TraceLog
    Private _sw As StreamWriter
    Private _TracingOn As Boolean
    Private _FileName As String

    ''' <summary>
    ''' Initializes TraceLog object
    ''' </summary>
    ''' <param name="FileName">File where to log trace</param>
    ''' <param name="TracingOn">Whether tracing is initially on or not</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal FileName As String, ByVal TracingOn As Boolean)
        ' The file location depends on Plugin.ThisAddon being assigned before any TraceLog is
        ' built.
        _FileName = Plugin.ThisAddon.DataFolder & "\" & FileName
        ' check if base folder exists
        Dim diAppFolder As New DirectoryInfo(Windows.UserApplicationFolder & "\Fenmelix")
        If Not diAppFolder.Exists Then
            diAppFolder.Create()
        End If
        ' check if Plugin folder exists
        diAppFolder = New DirectoryInfo(Plugin.ThisAddon.DataFolder)
        If Not diAppFolder.Exists Then
            diAppFolder.Create()
        End If
        _TracingOn = TracingOn
        ' The header and file are produced only when tracing begins on; otherwise no file is
        ' opened at all.
        If TracingOn Then InitializeLogFile(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version)
    End Sub

    Private Sub InitializeLogFile(ByVal AppName As String, ByVal Version As String)
        ' Any exception while opening or writing the header is swallowed, so logging can never
        ' make construction fail.
        Try
            ' recreates the file if it already exists
            _sw = File.CreateText(_FileName)
            Write("Database: " & Plugin.ACTAPPL.PADFileToOpen)
            ' The user line is written only when a session exists, since CurrentUser belongs to
            ' the logged-on framework.
            If Plugin.ACTAPPL.ActFramework.IsLoggedOn Then
                Write("Current User: " & Plugin.ACTAPPL.ActFramework.CurrentUser.UserLogOn)
            End If
            Write("ACT Version: " & GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"))
            Write("ACT Path: " & GetInfoFromACTReg("Install", "InstallPath"))
            Write("Product: " & GetInfoFromACTReg("Install", "ProductID"))
            Write("Product type: " & GetInfoFromACTReg("Install", "Type"))
            Write("Language: " & GetInfoFromACTReg("Install", "Language"))
            Write(AppName & " " & Version)
            ' The separator goes straight to the writer rather than through Write, so it carries
            ' no timestamp.
            _sw.WriteLine("-------------------------------------")
            _sw.Flush()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes the file used for the log
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Close()
        ' This also works when tracing never started, because the writer is closed only if it was
        ' opened.
        If _sw IsNot Nothing Then _sw.Close()
        Finalize()
    End Sub


#Region " Public Properties "

    Public Property TracingOn() As Boolean
        Get
            Return _TracingOn
        End Get
        Set(ByVal value As Boolean)
            _TracingOn = value
        End Set
    End Property

#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Tracks a message
    ''' </summary>
    ''' <param name="Text">Message that must be tracked</param>
    ''' <remarks></remarks>
    Public Sub Write(ByVal Text As String)
        If TracingOn Then
            Try
                ' Each line is prefixed with the current time in the culture's default format, as
                ' "(time): text", and flushed at once so the file stays current if the process
                ' ends.
                _sw.WriteLine("(" & CStr(Now) & "): " & Text)
                _sw.Flush()
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

    Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
        Dim AllInfo As String = ""
        Try
            ' The value is looked up first in the machine-wide hive under Software\ACT\ plus the
            ' given key name.
            Dim ACTInstallInfoLM As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
            ' Get the value from the ACT! registry key
            If ACTInstallInfoLM IsNot Nothing Then
                AllInfo = CStr(ACTInstallInfoLM.GetValue(ValueName))
                ACTInstallInfoLM.Close()
            End If
            ' The current-user hive is consulted only when the machine-wide lookup gave an empty
            ' string, because the key or the value was missing; a value found there replaces it.
            Dim ACTInstallInfoCU As RegistryKey = If(AllInfo = "", Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName), Nothing)
            If ACTInstallInfoCU IsNot Nothing Then
                AllInfo = ACTInstallInfoCU.GetValue(ValueName)
                ACTInstallInfoCU.Close()
            End If
        Catch ex As Exception
        End Try
        ' An empty string comes back when neither hive has the value or any registry call threw.
        Return AllInfo
    End Function
End Class
End Namespace
