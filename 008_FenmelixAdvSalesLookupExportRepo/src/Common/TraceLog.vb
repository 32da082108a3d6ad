' Writes a timestamped trace log into the add-on's data folder, headed by details of the open
' database, the current user and installation values read from the registry. The constructor makes
' sure the folders exist and, only when tracing is on, creates the file and writes the header.
' Write then appends lines while TracingOn is true, and Close releases the writer. Failures while
' writing the log or reading the registry are swallowed, so tracing does not interrupt the caller.
Namespace Common
Friend Class TraceLog
    Private _sw As System.IO.StreamWriter
    Private _TracingOn As Boolean
    Private _FileName As String

    Public Sub New(ByVal FileName As String, ByVal TracingOn As Boolean)

        _FileName = Plugin.ThisAddon.DataFolder & "\" & FileName
        ' When the parent folder under the user application folder is missing, it is created first
        ' and then the data folder. Otherwise only the data folder is checked. Either way both
        ' levels exist before the log file is created.
        Dim di As New System.IO.DirectoryInfo(Windows.UserApplicationFolder & "\Fenmelix")
        If Not di.Exists Then
            di.Create()
            System.IO.Directory.CreateDirectory(Plugin.ThisAddon.DataFolder)
        Else
            di = New System.IO.DirectoryInfo(Plugin.ThisAddon.DataFolder)
            If Not di.Exists Then
                di.Create()
            End If
        End If

        _TracingOn = TracingOn
        If TracingOn Then InitializeLogFile(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version)
    End Sub

    Private Sub InitializeLogFile(ByVal AppName As String, ByVal Version As String)
        Try
            ' CreateText overwrites any earlier log with the same name, so each run starts a fresh
            ' file.
            _sw = System.IO.File.CreateText(_FileName)
            Write("Database: " & Plugin.ACTAPPL.PADFileToOpen)
            If Plugin.ACTAPPL.ActFramework.IsLoggedOn Then
                Write("Current User: " & Plugin.ACTAPPL.ActFramework.CurrentUser.UserLogOn)
            End If
            Write("ACT Version: " & Me.GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"))
            Write("ACT Path: " & Me.GetInfoFromACTReg("Install", "InstallPath"))
            Write("Product: " & Me.GetInfoFromACTReg("Install", "ProductID"))
            Write("Product type: " & Me.GetInfoFromACTReg("Install", "Type"))
            Write("Language: " & Me.GetInfoFromACTReg("Install", "Language"))
            Write(AppName & " " & Version)
            ' The separator is written directly rather than through Write, so it carries no
            ' timestamp.
            _sw.WriteLine("-------------------------------------")
            _sw.Flush()
        Catch ex As Exception
            'Skip: trace is not all that important anyway...
        End Try
    End Sub

    Public Sub Close()
        'Make it explicit when I'm trying to close the file (the garbage collector'll take his time anyway)
        If _sw IsNot Nothing Then
            _sw.Close()
        End If
        Me.Finalize()
    End Sub

    Public Property TracingOn() As Boolean
        Get
            Return _TracingOn
        End Get
        Set(ByVal Value As Boolean)
            _TracingOn = Value
        End Set
    End Property

    Public Sub Write(ByVal Text As String)
        ' Output only appears if the writer was opened in the constructor; otherwise the call
        ' fails inside the Try and is ignored.
        If Me.TracingOn Then
            Try
                _sw.WriteLine("(" & Now & "): " & Text)
                ' Flushing after each line keeps the file current even if the process ends without
                ' Close.
                _sw.Flush()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
        Dim s As String = ""
        Try
            ' Read local system Registry
            Dim RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
            If RegKey IsNot Nothing Then
                s = RegKey.GetValue(ValueName)
                RegKey.Close()
            End If
            ' Read current user Registry
            If s = "" Then RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName) Else RegKey = Nothing
            If RegKey IsNot Nothing Then s = RegKey.GetValue(ValueName) : RegKey.Close()
        Catch ex As Exception

        End Try
        Return s
    End Function

End Class
End Namespace
