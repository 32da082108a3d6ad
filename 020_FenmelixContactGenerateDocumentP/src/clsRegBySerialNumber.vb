' Checks registration by serial number against a Serial.dat file in the common application data
' folder. isRegBySerial only tests whether that file exists. Registered decrypts each line of the
' file and compares it with the app name plus the serial stored in the registry.
Imports System
Imports System.IO
Imports Microsoft.Win32

Public Class clsRegBySerialNumber

    Public Shared sPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Fenmelix\Advanced Layout Tools - General Pack\Serial.dat"
    Public Shared Function isRegBySerial() As Boolean
        Dim toto As New System.IO.FileInfo(sPath)

        If Not toto Is Nothing Then
            Try
                Return toto.Exists
            Catch ex As Exception
                Return False
            End Try
        End If

    End Function

    Public Shared Function Registered() As Boolean
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        ' Serial stored by the plugin under HKEY_CURRENT_USER, or an empty string when the value
        ' is missing.
        Dim RegKeyData As String = Key.GetValue("Serial", "")
        Dim FileName As String = sPath
        Dim blnReturn As Boolean = False
        Dim toto As New System.IO.FileInfo(FileName)

        If toto.Exists Then
            Dim inp As StreamReader
            Dim line As String
            inp = File.OpenText(FileName)
            line = inp.ReadLine
            Do While Not line Is Nothing
                Dim Decrypted As String = Crypto.DecryptString(line)
                ' Mid from position 7 drops the first six characters; with serial "S1", a line
                ' must decrypt to any six characters followed by "advanced layout tools general
                ' packs1", ignoring case.
                blnReturn = (Mid(Decrypted.ToLower, 7) = cAppName.ToLower & RegKeyData.ToLower)

                If blnReturn Then

                    ' The first matching line is enough, and the remaining lines are not read.
                    Exit Do

                End If
                line = inp.ReadLine
            Loop
            inp.Close()
            Return blnReturn
        Else
            Return False
        End If
    End Function
End Class
