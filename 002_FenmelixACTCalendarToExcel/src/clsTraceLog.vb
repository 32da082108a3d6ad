' Writes timestamped trace lines to a text file when tracing is on, and does nothing otherwise.
' The file is created, replacing any existing one, the first time tracing is enabled, either by
' the three-argument constructor or by setting TracingOn. It starts with a header of the open
' database, the logged-on user and ACT installation details read from the registry. File creation,
' write and registry errors are all swallowed, so tracing calls never raise to the caller.
Imports Microsoft.Win32
Imports System.IO


Public Class clsTraceLog

    Private _sw As StreamWriter
    Private _TracingOn As Boolean
    Private _ACTAPP As ACT.UI.ActApplication
    Private _FileName As String

    ''' <summary>
    ''' Leaves tracing off and opens no file; setting TracingOn later creates it.
    ''' </summary>
    Sub New(ByVal ACTAPP As ACT.UI.ActApplication, ByVal FileName As String)
        _ACTAPP = ACTAPP
        _FileName = FileName
        _TracingOn = False
    End Sub

    Sub New(ByVal ACTAPP As ACT.UI.ActApplication, ByVal FileName As String, ByVal TracingOn As Boolean)
        _ACTAPP = ACTAPP
        _FileName = FileName
        ' _TracingOn is set before InitializeLogFile runs because the header lines go through
        ' Write, which skips everything while tracing is off.
        _TracingOn = TracingOn
        If TracingOn Then InitializeLogFile()
    End Sub

    ' Try to create log file. If it exists, it will be overwritten
    Private Sub InitializeLogFile()
        Try
            ' File.CreateText truncates an existing file. If it fails, _sw stays Nothing and later
            ' Write calls fail inside their own Try.
            _sw = File.CreateText(_FileName)
            Write("Database: " & _ACTAPP.PADFileToOpen)
            Write("Current User: " & _ACTAPP.ActFramework.CurrentUser.UserLogOn)
            Write("ACT Version: " & GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"))
            Write("ACT Path: " & GetInfoFromACTReg("Install", "InstallPath"))
            Write("Product: " & GetInfoFromACTReg("Install", "ProductID"))
            Write("Product type: " & GetInfoFromACTReg("Install", "Type"))
            Write("Language: " & GetInfoFromACTReg("Install", "Language"))
            _sw.WriteLine("-------------------------------------")
            _sw.Flush()
        Catch ex As Exception
        End Try
    End Sub

    ' Read Property
    Public Property TracingOn() As Boolean
        Get
            Return _TracingOn
        End Get
        Set(ByVal Value As Boolean)
            _TracingOn = Value
            ' The file is opened only once; turning tracing off and on again keeps writing to the
            ' same open writer instead of truncating.
            If Value AndAlso _sw Is Nothing Then InitializeLogFile()
        End Set
    End Property

    ' Write the text on file and flush the stream
    Public Sub Write(ByVal Text As String)
        If TracingOn Then
            Try
                ' Each line is prefixed with the current local time and flushed at once, so
                ' everything written so far is on disk.
                _sw.WriteLine("(" & Now & "): " & Text)
                _sw.Flush()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ' Get info from registry
    Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
        Dim oKeyACT As RegistryKey
        Try
            ' The machine-wide ACT key is tried first.
            oKeyACT = Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
            If oKeyACT IsNot Nothing Then
                GetInfoFromACTReg = oKeyACT.GetValue(ValueName)
                oKeyACT.Close()
            End If
            ' A Nothing result compares equal to "" in Visual Basic, so a missing machine key or
            ' value falls back to the same path under the current user. If both miss, or anything
            ' throws, the function returns Nothing and the header shows an empty value.
            If GetInfoFromACTReg = "" Then
                oKeyACT = Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName)
                If oKeyACT IsNot Nothing Then
                    GetInfoFromACTReg = oKeyACT.GetValue(ValueName)
                    oKeyACT.Close()
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

End Class
