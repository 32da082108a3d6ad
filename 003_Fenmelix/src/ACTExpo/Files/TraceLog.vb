' Writes a text trace for an add-on. Every constructor ends in the five-argument one, which
' creates the file, writes a header and keeps the StreamWriter open. Write then adds flushed lines
' until Close releases the writer. All errors are swallowed, so a failure before the file exists
' leaves _sw Nothing and every later Write does nothing.
Imports System.IO
Imports Microsoft.Win32

Namespace ACTExpo.Files
    ''' <summary>
    ''' Trace log of an add-on, in its data folder unless a folder is given: the file is created anew
    ''' with the database, user, host version and add-on version at its top; Write adds a timed line
    ''' while TracingOn is set.
    ''' </summary>
    Public Class TraceLog
        ''' <summary>
        ''' Shared by the constructor, Write and Close. It stays Nothing if the file could not be
        ''' created.
        ''' </summary>
        Private _sw As StreamWriter
        Private _TracingOn As Boolean
        Private _FileName As String

        Public Sub New(ByVal Addon As FenmelixAddon, ByVal FileName As String, ByVal TracingOn As Boolean)
            ' Addon.DataFolder is read here, outside the constructor's Try, so a Nothing Addon
            ' throws to the caller. Passing Nothing skips the database and user lines.
            Me.New(Nothing, Addon, FileName, Addon.DataFolder, TracingOn)
        End Sub

        Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon, ByVal FileName As String, ByVal TracingOn As Boolean)
            Me.New(ACTAPPL, Addon, FileName, Addon.DataFolder, TracingOn)
        End Sub

        Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon, ByVal FileName As String, ByVal Folder As String, ByVal TracingOn As Boolean)
            _TracingOn = TracingOn
            Try
                ' A rooted file name is kept as it is; with no name there is no file, and Write
                ' writes nothing.
                _FileName = Path.Combine(Folder, FileName)
                ' CreateDirectory does nothing when the folder already exists, so this only makes
                ' sure the file can be created.
                Directory.CreateDirectory(Path.GetDirectoryName(_FileName))
                ' Recreates the file if it already exists.
                _sw = File.CreateText(_FileName)
                ' Header lines go through Write, so they appear only when TracingOn is True. With
                ' tracing off, only the separator line is written.
                If ACTAPPL IsNot Nothing Then
                    Write("Database: " & ACTAPPL.PADFileToOpen)
                    If ACTAPPL.ActFramework.IsLoggedOn Then
                        Write("Current User: " & ACTAPPL.ActFramework.CurrentUser.UserLogOn)
                    End If
                End If
                Write("ACT Version: " & GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"))
                Write("ACT Path: " & GetInfoFromACTReg("Install", "InstallPath"))
                Write("Product: " & GetInfoFromACTReg("Install", "ProductID"))
                Write(Addon.Name & " " & Addon.Version)
                ' Written directly rather than through Write, so the separator appears even when
                ' tracing is off.
                _sw.WriteLine("-------------------------------------")
                _sw.Flush()
            Catch ex As Exception
            End Try
        End Sub

        Public ReadOnly Property FileName() As String
            Get
                Return _FileName
            End Get
        End Property

        Public Property TracingOn() As Boolean
            Get
                Return _TracingOn
            End Get
            Set(ByVal value As Boolean)
                _TracingOn = value
            End Set
        End Property

        Public Sub Write(ByVal Text As String)
            If TracingOn AndAlso _sw IsNot Nothing Then
                Try
                    ' CStr(Now) formats the time in the current culture.
                    _sw.WriteLine("(" & CStr(Now) & "): " & Text)
                    _sw.Flush()
                Catch ex As Exception
                End Try
            End If
        End Sub

        Public Sub Close()
            ' _sw is not reset to Nothing, so a Write after Close fails inside its Try and is
            ' silently ignored.
            If _sw IsNot Nothing Then _sw.Close()
        End Sub

        ''' <summary>
        ''' LocalMachine is tried first. CurrentUser is read only when the first lookup gave an
        ''' empty or missing value. The result is "" when both fail.
        ''' </summary>
        Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
            Dim AllInfo As String = ""
            Try
                Dim ACTInstallInfoLM As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
                If ACTInstallInfoLM IsNot Nothing Then AllInfo = CStr(ACTInstallInfoLM.GetValue(ValueName)) : ACTInstallInfoLM.Close()
                Dim ACTInstallInfoCU As RegistryKey = If(AllInfo = "", Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName), Nothing)
                If ACTInstallInfoCU IsNot Nothing Then AllInfo = CStr(ACTInstallInfoCU.GetValue(ValueName)) : ACTInstallInfoCU.Close()
            Catch ex As Exception
            End Try
            Return AllInfo
        End Function
    End Class
End Namespace
