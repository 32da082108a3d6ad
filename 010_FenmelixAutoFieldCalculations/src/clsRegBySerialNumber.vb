''' <summary>
''' Checks for a Serial.dat file in the application folder and whether any of its encrypted lines
''' matches the host's license serial. Registered decrypts the lines one at a time, stops at the
''' first match and logs only masked serials. isRegBySerial only tests that the file exists.
''' </summary>
Public Class clsRegBySerialNumber

    Public Shared sPath As String = cAppPath & "\Serial.dat"

    Public Shared Function isRegBySerial() As Boolean
        Dim fi As New System.IO.FileInfo(sPath)
        Try
            If Not fi Is Nothing Then
                Return fi.Exists
            End If
        Catch
            Return False
        End Try
    End Function

    Public Shared Function Registered() As Boolean
        Dim App As Object = ACTAPP
        Dim ActSerial As String = App.ActFramework.LicenseManager.SerialNumber
        Dim FoundSerial As Boolean = False
        Dim FilePath As String = sPath
        Dim ReadLine As String
        Dim FileCrypt As String

        Log.Write("SN: " & MaskSerial(ActSerial))
        Dim fi As New System.IO.FileInfo(FilePath)

        If fi.Exists Then
            Dim sr As System.IO.StreamReader = System.IO.File.OpenText(FilePath)
            ReadLine = sr.ReadLine
            While Not ReadLine Is Nothing
                FileCrypt = Crypto.DecryptString(ReadLine)
                Log.Write("File: " & MaskSerial(Mid(FileCrypt.ToLower, 7)))
                ' A line matches when everything after its first six characters equals the app
                ' name followed by the serial, compared case-insensitively.
                FoundSerial = (Mid(FileCrypt.ToLower, 7) = cAppName.ToLower & ActSerial.ToLower)
                If FoundSerial = True Then Exit While
                ReadLine = sr.ReadLine()
            End While
            sr.Close()
            Return FoundSerial
        Else
            Return False
        End If
    End Function

    Private Shared Function MaskSerial(ByVal Value As String) As String
        ' Only the last four characters are shown: "ABCD12345" becomes "****2345".
        If Value Is Nothing OrElse Value.Length <= 4 Then Return "****"
        Return "****" & Right(Value, 4)
    End Function

End Class
