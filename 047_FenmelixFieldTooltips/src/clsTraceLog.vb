' Writes an optional timestamped trace log for diagnosing the plugin inside the host application.
' When tracing is turned on, through the constructor or the TracingOn property, the file is
' created once. It begins with a header of database, user and installation details read from the
' registry. Write does nothing while tracing is off, and errors during creation or writing are
' swallowed so logging never interrupts the caller.
Imports System.IO
Imports Microsoft.Win32

Public Class clsTraceLog
    Private _sw As StreamWriter
    Private _TracingOn As Boolean
    Private _ACTAPP As Act.UI.ActApplication
    Private _FileName As String

    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication, ByVal FileName As String)
        _ACTAPP = ACTAPP
        _FileName = FileName
        _TracingOn = False
    End Sub

    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication, ByVal FileName As String, ByVal TracingOn As Boolean)
        _ACTAPP = ACTAPP
        _FileName = FileName
        _TracingOn = TracingOn
        If TracingOn Then InitializeLogFile()
    End Sub

    Private Sub InitializeLogFile()
        Try
            ' CreateText overwrites any existing log at this path, so each traced session starts a
            ' fresh file.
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

    Public Property TracingOn() As Boolean
        Get
            Return _TracingOn
        End Get
        Set(ByVal Value As Boolean)
            _TracingOn = Value
            ' Opens the file only the first time tracing is switched on. Turning tracing off and
            ' on again keeps writing through the same writer.
            If Value AndAlso _sw Is Nothing Then InitializeLogFile()
        End Set
    End Property

    Public Sub Write(ByVal Text As String)
        If TracingOn = True Then
            Try
                ' Flushing after each line leaves the file complete up to the last entry even if
                ' the process ends abruptly.
                _sw.WriteLine("(" & CStr(Now) & "): " & Text)
                _sw.Flush()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads the machine-wide key first and falls back to the current user's key when that yields
    ''' nothing. It returns Nothing when neither key has the value or when a registry error is
    ''' swallowed.
    ''' </summary>
    Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
        Dim strInfo As String
        Dim sKey As RegistryKey

        Try
            sKey = Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
            If sKey IsNot Nothing Then
                strInfo = sKey.GetValue(ValueName)
                sKey.Close()
            End If

            If strInfo = "" Then
                sKey = Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName)
                If sKey IsNot Nothing Then
                    strInfo = sKey.GetValue(ValueName)
                    sKey.Close()
                End If
            End If
        Catch ex As Exception

        End Try

        Return strInfo
    End Function
End Class
