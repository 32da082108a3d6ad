' Writes a timestamped trace file for the add-on. Construction with tracing on creates the file,
' replacing any earlier one, and writes a header. The header holds the database, the user, ACT!
' registry details and the add-on name and version. After that, Write appends and flushes one line
' per call while TracingOn is set.
Imports Act.Framework
Imports System.IO
Imports Microsoft.Win32

Friend Class TraceLog

    ''' <summary>
    ''' Opened only by InitializeLogFile, so when tracing starts off it stays Nothing. Write calls
    ''' made after turning TracingOn on later then land in the empty catch and write nothing.
    ''' </summary>
    Dim _sw As StreamWriter
    Dim _TracingOn As Boolean
    Dim _FileName As String

    Public Sub New(ByVal FileName As String, ByVal TracingOn As Boolean)

        _FileName = FileName

        _TracingOn = TracingOn

        ' When we create the log file, put db info at the top.
        If TracingOn Then InitializeLogFile(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version)

    End Sub

    Private Sub InitializeLogFile(ByVal AppName As String, ByVal Version As String)

        Try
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

            _sw.WriteLine("-------------------------------------")
            _sw.Flush()


        Catch ex As Exception
            ' Should never happen.
        End Try

    End Sub

    Public Sub Close()
        If _sw IsNot Nothing Then _sw.Close()
        Finalize()
    End Sub

    Public Property TracingOn() As Boolean
        Get
            TracingOn = _TracingOn
        End Get
        Set(ByVal Value As Boolean)
            _TracingOn = Value
        End Set
    End Property

    Public Sub Write(ByVal Text As String)
        If TracingOn = True Then
            Try
                ' Flushing after every line keeps the file complete up to the last call, even if
                ' the process ends without Close.
                _sw.WriteLine("(" & Now & "): " & Text)
                _sw.Flush()
            Catch ex As Exception
                ' Something wrong, but it probably doesn't matter much.
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns the machine-wide value, else the per-user value.
    ''' On any failure the result is whatever was collected so far, or an empty string.
    ''' </summary>
    Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
        GetInfoFromACTReg = ""

        Try
            Dim BaseKey As RegistryKey
            BaseKey = Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
            If BaseKey IsNot Nothing Then GetInfoFromACTReg = BaseKey.GetValue(ValueName) : BaseKey.Close()

            ' A missing value comes back as Nothing, which VB compares equal to "". The per-user
            ' key is therefore read only when the machine-wide key gave no non-empty value;
            ' otherwise BaseKey is reset so the next line skips.
            If GetInfoFromACTReg = "" Then BaseKey = Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName) Else BaseKey = Nothing
            If BaseKey IsNot Nothing Then GetInfoFromACTReg = BaseKey.GetValue(ValueName) : BaseKey.Close()
        Catch ex As Exception

        End Try

    End Function

End Class
