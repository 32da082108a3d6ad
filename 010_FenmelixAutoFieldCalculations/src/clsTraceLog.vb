' Writes timestamped lines to a trace file while tracing is on. The five-argument constructor with
' tracing on creates the file, overwriting any old one, and writes a header of database, user and
' install details read from the host's registry. The two-argument constructor leaves tracing off
' and opens no file. Write checks TracingOn and swallows all errors, so turning TracingOn on later
' without an open writer records nothing.
Imports Microsoft.Win32
Imports Act.UI

Public Class clsTraceLog

    Private _sw As System.IO.StreamWriter
    Private _TracingOn As Boolean
    Private _ACTAPP As ActApplication
    Private _FileName As String

    Public Sub New(ByVal ACTAPP As ActApplication, ByVal FileName As String)
        _ACTAPP = ACTAPP
        _FileName = FileName
        _TracingOn = False
    End Sub

    Public Sub New(ByVal ACTAPP As ActApplication, ByVal FileName As String, ByVal AppName As String, ByVal Version As String, ByVal TracingOn As Boolean)
        _ACTAPP = ACTAPP
        _FileName = FileName
        _TracingOn = TracingOn
        If TracingOn Then InitializeLogFile(AppName, Version)
    End Sub

    Private Sub InitializeLogFile(ByVal AppName As String, ByVal Version As String)
        Try
            ' If creation fails, _sw stays Nothing, and every later Write fails silently inside
            ' its Try.
            _sw = System.IO.File.CreateText(_FileName)
            Write("Database: " & _ACTAPP.PADFileToOpen)
            Write("Current User: " & _ACTAPP.ActFramework.CurrentUser.UserLogOn)
            Write("ACT Version: " & GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"))
            Write("ACT Path: " & GetInfoFromACTReg("Install", "InstallPath"))
            Write("Product: " & GetInfoFromACTReg("Install", "ProductID"))
            Write("Product type: " & GetInfoFromACTReg("Install", "Type"))
            Write("Language: " & GetInfoFromACTReg("Install", "Language"))
            Write(AppName & " " & Version)
            ' The separator is written directly, so it has no timestamp.
            _sw.WriteLine("-------------------------------------")
            _sw.Flush()
        Catch ex As Exception

        End Try
    End Sub

    Public Overloads Property TracingOn() As Boolean
        Get
            Return _TracingOn
        End Get

        Set(ByVal Value As Boolean)
            _TracingOn = Value
        End Set
    End Property

    Public Overloads Sub Write(ByVal Text As String)
        If TracingOn Then
            Try
                ' Now is formatted with the current culture's date and time settings.
                _sw.WriteLine("(" & Now & "): " & Text)
                _sw.Flush()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Checks HKLM first and falls back to HKCU only when HKLM gives null or empty. Returns Nothing
    ''' when neither key has the value or an error occurs.
    ''' </summary>
    Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
        Try
            Dim Key As RegistryKey

            'Make me easy on permissions and look for this value in HKLM first.
            Key = Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
            If Key IsNot Nothing Then GetInfoFromACTReg = Key.GetValue(ValueName) : Key.Close()

            If String.IsNullOrEmpty(GetInfoFromACTReg) Then
                Key = Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName)
                If Key IsNot Nothing Then GetInfoFromACTReg = Key.GetValue(ValueName) : Key.Close()
            End If

        Catch ex As Exception

        End Try
    End Function

End Class
