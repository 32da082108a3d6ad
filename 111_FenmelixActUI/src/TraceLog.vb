' Writes timestamped trace lines to a text file. When tracing is on at construction, the
' constructor creates the file and writes a header. The header holds install details of the host
' application read from the registry, the add-on name and version, and a separator line. Write
' adds a line only while TracingOn is true and flushes after each line, so the file stays current
' if the process ends abruptly. The writer exists only if tracing was on at construction, and the
' Try blocks absorb any write failure.
Imports System.IO

Friend Class TraceLog

    Private _sw As StreamWriter
    Private _TracingOn As Boolean
    Private _FileName As String

    Public Sub New(ByVal FileName As String, ByVal TracingOn As Boolean)
        Me._FileName = FileName
        Me._TracingOn = TracingOn
        ' This reads modGeneral.ThisAddon, so that field must be set first; in modGeneral it is
        ' declared above this instance.
        If TracingOn Then Me.InitializeLogFile(modGeneral.ThisAddon.Name, modGeneral.ThisAddon.Version)
    End Sub
    Private Sub InitializeLogFile(ByVal AppName As String, ByVal Version As String)
        Try
            ' File.CreateText replaces any existing file, so each new instance starts an empty
            ' log.
            Me._sw = File.CreateText(Me._FileName)
            Me.Write("ACT Version: " & Me.GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"))
            Me.Write("ACT Path: " & Me.GetInfoFromACTReg("Install", "InstallPath"))
            Me.Write("Product: " & Me.GetInfoFromACTReg("Install", "ProductID"))
            Me.Write("Product type: " & Me.GetInfoFromACTReg("Install", "Type"))
            Me.Write("Language: " & Me.GetInfoFromACTReg("Install", "Language"))
            Me.Write(AppName & " " & Version)
            ' The separator goes straight to the writer, so it carries no timestamp.
            Me._sw.WriteLine("-------------------------------------")
            Me._sw.Flush()
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Close()
        If Me._sw IsNot Nothing Then Me._sw.Close()
        Me.Finalize()
    End Sub
    Public Property TracingOn() As Boolean
        Get
            Return Me._TracingOn
        End Get
        Set(ByVal value As Boolean)
            Me._TracingOn = value
        End Set
    End Property
    Public Sub Write(ByVal Text As String)
        If Me.TracingOn Then
            Try
                ' Now is converted with the current culture's date format.
                Me._sw.WriteLine("(" & Now & "): " & Text)
                Me._sw.Flush()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns the LocalMachine value, else the CurrentUser value. On an exception it returns
    ''' whatever was gathered so far, or "" at the start.
    ''' </summary>
    Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
        Dim s As String = ""
        Try
            Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
            If key IsNot Nothing Then s = CStr(key.GetValue(ValueName)) : key.Close()
            ' CurrentUser is read only when the LocalMachine value is missing or empty; otherwise
            ' key is set to Nothing so the next line skips a second read.
            If s = "" Then key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName) Else key = Nothing
            If key IsNot Nothing Then s = key.GetValue(ValueName) : key.Close()
        Catch ex As Exception
        End Try
        Return s
    End Function
End Class
