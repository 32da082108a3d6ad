' Checks whether the add-on is licensed through a serial file in the shared application data
' folder, matched against the serial stored in the current user's registry.
Imports Microsoft.Win32
Imports System.IO

Public Class clsRegBySerialNumber

    Public Shared sPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Fenmelix\Advanced Layout Tools - General Pack\Serial.dat"

    ''' <summary>
    ''' True only when the serial file exists at sPath; any exception while checking yields False.
    ''' </summary>
    Public Shared Function isRegBySerial() As Boolean
        Dim FileExists As FileInfo = New FileInfo(sPath)
        Try
            If FileExists IsNot Nothing Then
                Return FileExists.Exists
            Else
            End If
        Catch Error_ As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the stored serial, defaulting to an empty string, and decrypts each line of the serial
    ''' file in turn. It ignores the first six characters of the decrypted text and compares the
    ''' rest, case-insensitively, with the application name followed by the serial. The first
    ''' matching line ends the loop with True; with no match or no file the result is False.
    ''' </summary>
    Public Shared Function Registered() As Boolean
        Dim sSerial As String
        Dim sRegistration As String

        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        sSerial = CType(Key.GetValue("Serial", ""), String)

        sRegistration = sPath
        Registered = False

        Dim FileExists As FileInfo = New FileInfo(sRegistration)
        If FileExists.Exists Then
            Dim objReader As StreamReader = File.OpenText(sRegistration)
            Dim sLine As String = objReader.ReadLine
            Do Until sLine Is Nothing
                Dim decrypt As String = Crypto.DecryptString(sLine)
                Registered = (Mid(decrypt.ToLower, 7) = cAppName.ToLower & sSerial.ToLower)
                If Registered Then Exit Do
                sLine = objReader.ReadLine()
            Loop
            objReader.Close()
            Return Registered
        Else
            Return False
        End If

    End Function

End Class
