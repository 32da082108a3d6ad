' Writes timestamped trace lines to a text file that opens with a header of application details
' and ACT install values read from the registry. The file is created only when the object is
' constructed with tracing on, and later changes to TracingOn just gate Write. Write swallows its
' own failures, so tracing does not interrupt the caller.
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.VisualBasic

Public Class clsTraceLog
    Private _sw As StreamWriter
    Private _TracingOn As Boolean
    Private _FileName As String
    Private _AppName As String
    Private _Version As String

    Public Sub New(ByVal FileName As String, ByVal Appname As String, ByVal Version As String)
        _FileName = FileName
        _AppName = Appname
        _Version = Version
        ' No file is opened here, so turning TracingOn on later makes each Write fail inside its
        ' Try and write nothing.
        _TracingOn = False
    End Sub

    ''' <summary>
    ''' Sets tracing from TracingOn and creates the file immediately when it is on.
    ''' </summary>
    Public Sub New(ByVal FileName As String, ByVal Appname As String, ByVal Version As String, ByVal TracingOn As Boolean)
        _FileName = FileName
        _AppName = Appname
        _Version = Version
        _TracingOn = TracingOn

        If TracingOn Then InitializeLogFile()
    End Sub

    Private Sub InitializeLogFile()
        Try
            ' Create log file
            _sw = File.CreateText(_FileName)
            Me.Write("AppName: " & _AppName)
            Me.Write("AppVersion: " & _Version)
            Me.Write("ACT Version: " & GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"))
            Me.Write("ACT Path: " & GetInfoFromACTReg("Install", "InstallPath"))
            Me.Write("Product: " & GetInfoFromACTReg("Install", "ProductID"))
            Me.Write("Product type: " & GetInfoFromACTReg("Install", "Type"))
            Me.Write("Language: " & GetInfoFromACTReg("Install", "Language"))
            _sw.WriteLine("-------------------------------------")
            _sw.Flush()
        Catch e As Exception
            MsgBox(e.Message)
        End Try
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
        If TracingOn = True Then
            Try
                ' The stream is flushed after every line, so the log stays complete if the process
                ' ends abruptly.
                _sw.WriteLine("(" & Now() & "): " & Text)
                _sw.Flush()
            Catch e As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Returns the machine value, else the user value. Either may be empty. On error,
    ''' whatever was read so far is returned.
    ''' </summary>
    Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
        Dim rk As RegistryKey
        Dim s As String

        Try
            ' OpenSubKey opens the key read-only and returns Nothing if it is absent.
            rk = Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
            If Not rk Is Nothing Then
                s = rk.GetValue(ValueName)
                rk.Close()
            End If
            ' A missing value reads as Nothing, which equals "" here, so the user hive is
            ' consulted. Clearing rk otherwise stops the machine key, already closed, from being
            ' read a second time.
            If s = "" Then rk = Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName) Else rk = Nothing

            If Not rk Is Nothing Then
                s = rk.GetValue(ValueName)
                rk.Close()
            End If

        Catch e As Exception
            'do nothing
        End Try
        Return s
    End Function


End Class
