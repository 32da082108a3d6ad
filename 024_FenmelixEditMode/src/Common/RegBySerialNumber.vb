' Checks whether the add-on is registered through a serial file kept in the add-on's data folder.
' isRegBySerial only tests that the file exists. Registered reads the file line by line, decrypts
' each line, and compares it with the add-on name joined to the database's license serial number.
' RegistrationInfo.Registered calls them in that order and trusts Registered only when the file
' exists.
Imports Act.Framework
Imports System.IO

Namespace Common
Public Class RegBySerialNumber

    Public Shared sPath As String = Plugin.ThisAddon.DataFolder & "\Serial.dat"

    Public Shared Function isRegBySerial() As Boolean

        Dim fi As New FileInfo(sPath)

        Try
            ' The result is simply whether Serial.dat is present; its content is checked only by
            ' Registered.
            If fi IsNot Nothing Then Return fi.Exists()
        Catch ex As Exception
            Return False
        End Try

    End Function 'IsRegisteredBySerialNumber

    Public Shared Function Registered() As Boolean

        Dim sDatabaseSerial As String = Plugin.ACTAPPL.ActFramework.LicenseManager.SerialNumber

        Dim filepath As String

        Dim sr As StreamReader
        Dim STR As String
        Dim sSerial As String
        Dim flgValue As Boolean = False


        filepath = sPath

        Dim fi As New FileInfo(filepath)

        If fi.Exists() Then 'make sure the file exists

            sr = File.OpenText(filepath)

            STR = sr.ReadLine()
            While Not (STR Is Nothing)
                sSerial = Crypto.DecryptString(STR)

                ' Mid from position 7 skips the first six decrypted characters, and both sides are
                ' lowercased. With name "Abc" and serial "X1", a line passes when its decrypted
                ' text from the seventh character on is "abcx1".
                flgValue = Mid(sSerial.ToLower(), 7) = (Plugin.ThisAddon.Name.ToLower & sDatabaseSerial.ToLower)

                ' The first matching line ends the search; if none matches, flgValue keeps the
                ' last line's False.
                If flgValue = True Then

                    Exit While

                End If

                STR = sr.ReadLine()

            End While

            sr.Close()

            Return flgValue

        Else

            Return False

        End If

    End Function 'IsRegisteredBySerialNumber

End Class
End Namespace
