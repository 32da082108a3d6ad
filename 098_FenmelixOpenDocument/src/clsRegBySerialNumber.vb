' Decides whether the product is registered by serial, using a Serial.dat file under the common
' application data folder. isRegBySerial only tests that the file exists. Registered reads the
' serial from the plugin's Current registry key, then decrypts and checks each line of the file
' until one matches.
Imports Fenmelix.OpenDocument.Crypto, System.IO.Directory, System.IO.File
Imports Act.Framework.ComponentModel
Imports Microsoft.Win32

Public Class clsRegBySerialNumber

    Public Shared sPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Fenmelix\Advanced Layout Tools - General Pack\Serial.dat"




    Public Shared Function isRegBySerial() As Boolean

        Dim file As New System.IO.FileInfo(sPath)
        Try
            If Not file Is Nothing Then Return file.Exists

        Catch ex As Exception
            Return False
        End Try


    End Function


    Public Shared Function Registered() As Boolean


        ' This uses Module1's shared Key field, so it replaces whatever key that field held.
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        Dim serial As String = Key.GetValue("Serial", "")
        Dim dirw As String = sPath
        Dim finish = False
        Dim cvt As Boolean

        Dim tok As New System.IO.FileInfo(dirw)
        If tok.Exists = True Then

            Dim txtline As String
            Dim streamReader As System.IO.StreamReader = System.IO.File.OpenText(dirw)
            txtline = streamReader.ReadLine
            ' Stops at the first matching line; if no line matches before end of file, finish
            ' stays False.
            Do Until txtline Is Nothing
                Dim str As String
                str = DecryptString(txtline)

                ' Mid from position 7 drops the first six characters, and both sides are
                ' lowercased. So any six characters followed by the app name and then the serial,
                ' in any case, count as a match.
                finish = Mid(str.ToLower, 7) = cAppName.ToLower & serial.ToLower  'if new = serial then finish true

                If finish = True Then
                    Exit Do
                End If

                txtline = streamReader.ReadLine()
            Loop
            streamReader.Close()

            cvt = finish
            Return cvt
        Else
            Return False
        End If


    End Function


End Class
