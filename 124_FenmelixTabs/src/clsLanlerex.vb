' Handles registration by serial number. The presence of a serial file under the startup folder
' switches the program into serial mode. Registered compares the decrypted first line of that
' file, ignoring case, with a serial built from four encrypted registry values.
Imports Microsoft.Win32

Public Class clsLanlerex
    Public Shared sPath As String = System.Windows.Forms.Application.StartupPath & "\Plugins\Fenmelix\Advanced Layout Tools - General Pack\Serial.dat"
    Public Shared Function isRegBySerial() As Boolean
        Dim _FileInfoExt As FileInfoExt
        Dim bFileExist As Boolean
        _FileInfoExt = New FileInfoExt(sPath)
        Try
            If Not _FileInfoExt Is Nothing Then
                ' Only whether the file exists matters here; any exception while checking counts
                ' as not registered.
                bFileExist = _FileInfoExt.Exists
                Return bFileExist
            End If
        Catch e As Exception
            Return False

        End Try
    End Function

    Public Shared Function Registered(ByVal PluginKey As String) As Boolean
        Dim sSerial As String
        Dim sSource As String
        Dim sDest As String
        Dim sDecrypted As String

        sSerial = SerialNumber(PluginKey)
        sDest = sPath
        Dim fInfo As New FileInfoExt(sDest)

        If Not fInfo.Exists Then
            Return False
        Else
            Dim objStream As System.IO.StreamReader
            objStream = System.IO.File.OpenText(sDest)
            ' Only the first line of the file is read and decrypted.
            sSource = objStream.ReadLine
            objStream.Close()
            sDecrypted = Crypto.DecryptString(sSource)
            ' The comparison ignores case, so "ab-cd" matches "AB-CD".
            Return sDecrypted.ToLower = sSerial.ToLower
        End If
    End Function


    'Returns the serial number
    Public Shared Function SerialNumber(ByVal PluginKey As String) As String
        Dim SerialPart() As String = New String(3) {}
        Dim i As Integer

        ' CreateSubKey creates the "Current" subkey if it is missing, and the result is stored in
        ' the shared Module1 Key.
        Key = Registry.CurrentUser.CreateSubKey(PluginKey & "\" & "Current")
        For i = 0 To 3
            ' The value names are the encrypted indices 0 to 3, and each stored value is decrypted
            ' into one part.
            SerialPart(i) = Crypto.DecryptString(Key.GetValue(Crypto.EncryptString(i)))
        Next
        ' Parts "A", "B", "C" and "D" give "A-B-C-D".
        Return String.Join("-", SerialPart)

    End Function


End Class
