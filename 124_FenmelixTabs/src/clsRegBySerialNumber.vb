''' <summary>
''' Decides whether the product is registered by serial number, using a Serial.dat file under the
''' common application data folder. isRegBySerial only checks that the file exists. Registered also
''' reads the Serial value under cPluginKey\Current and decrypts the file line by line, stopping at
''' the first match. Registered leaves its key in the module-wide Key field, replacing what it held.
''' </summary>
Public Class clsRegBySerialNumber

    Public Shared sPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Fenmelix\Advanced Layout Tools - General Pack\Serial.dat"

    Public Shared Function isRegBySerial() As Boolean

        Dim File As New System.IO.FileInfo(sPath)
        Try
            If Not File Is Nothing Then
                Return (File.Exists)
            End If
        Catch ex As System.Exception
            Return (False)
        End Try

    End Function

    Public Shared Function Registered() As Boolean
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        Dim sUserName As String = Key.GetValue("Serial", "")
        Dim sLine, sDecrypt As String
        Dim oStreamReader As System.IO.StreamReader
        Dim FileSerial As String = sPath
        Dim modeIsOk As Boolean = 0

        Dim objFile As New System.IO.FileInfo(FileSerial)
        If objFile.Exists Then

            oStreamReader = System.IO.File.OpenText(FileSerial)
            sLine = oStreamReader.ReadLine
            Do Until sLine Is Nothing
                ' This code is a sample used to verify the LICENCE value        
                sDecrypt = Crypto.DecryptString(sLine)
                ' The first six characters of each decrypted line are skipped, and the rest must
                ' equal the application name followed by the Serial value, ignoring case; with no
                ' Serial value the rest must equal the name alone.
                modeIsOk = (Mid(sDecrypt.ToLower, 7) = cAppName.ToLower & sUserName.ToLower)
                If modeIsOk Then
                    Exit Do
                End If
                sLine = oStreamReader.ReadLine
            Loop
            oStreamReader.Close()

            Return (modeIsOk)
        Else
            'No Serial.dat file = no registration
            Return (False)
        End If

    End Function

End Class
