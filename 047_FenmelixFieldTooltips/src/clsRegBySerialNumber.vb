''' <summary>
''' Treats the plugin as registered by serial number when Serial.dat in the application path holds,
''' on its first line, an encrypted string that decrypts to the application name followed by the
''' host's license serial number. isRegBySerial only checks that the file exists; Registered does
''' the comparison.
''' </summary>
Public Class clsRegBySerialNumber
    Public Shared sPath As String = Plugin.cAppPath & "\Serial.dat"

    Shared Function isRegBySerial() As Boolean
        Dim oRegBySerial As New FileInfoExt(sPath)

        Try
            If Not oRegBySerial Is Nothing Then
                Return oRegBySerial.Exists
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    Shared Function Registered() As Boolean
        Dim sCode As String = Plugin.ACTAPP.ActFramework.LicenseManager.SerialNumber

        Dim oRegBySerial As FileInfoExt

        Dim sFile As String = sPath
        oRegBySerial = New FileInfoExt(sFile)

        If oRegBySerial.Exists Then
            Dim sNewEncodedString As String
            Dim sCodeEncoded As String
            Dim Obj As IO.StreamReader = System.IO.File.OpenText(sFile)

            sCodeEncoded = Obj.ReadLine
            Obj.Close()

            sNewEncodedString = Crypto.DecryptString(sCodeEncoded)

            ' Both sides are lowercased, so differences in case between the name and the serial
            ' still match.
            If sNewEncodedString.ToLower = Plugin.cAppName.ToLower & sCode.ToLower Then
                Return True
            End If
        Else
            Return False
        End If
    End Function
End Class
