' Compares a serial file in the application's plugin folder with a serial number rebuilt from four
' encrypted registry values. isRegBySerial only tests that the file exists. Registered decrypts
' the file's first line and compares it with SerialNumber's output, ignoring case.
Imports System.Windows.Forms

Public Class clsLanlerex

    ' Serial number :
    Public Shared sPath As String = Application.StartupPath & "\Plugins\Fenmelix\Advanced Layout Tools - General Pack\Serial.dat"

    Public Shared Function isRegBySerial() As Boolean
        Dim fInfo As New FileInfoExt(sPath)
        Try
            If fInfo IsNot Nothing Then
                Return fInfo.Exists
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Function Registered(ByVal PluginKey As String) As Boolean
        Dim SerialNumberFromUser As String = clsLanlerex.SerialNumber(PluginKey)
        Dim fTest As FileInfoExt
        fTest = New FileInfoExt(sPath)

        ' Check for Serial File :
        If fTest.Exists Then
            Dim sSerial As String
            Dim sSerialSN As String
            Dim sr As IO.StreamReader
            ' Open the stream and read it back.
            sr = IO.File.OpenText(sPath)
            ' Only the first line is read, and it must be Base64 text produced by
            ' Crypto.EncryptString.
            sSerial = sr.ReadLine()
            sr.Close()

            sSerialSN = Crypto.DecryptString(sSerial)

            ' Check if SerialFile matches with SerialNumberFromUser
            If sSerialSN.ToLower = SerialNumberFromUser.ToLower Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The value names are themselves the encrypted digits 0 to 3. This lookup works because
    ''' EncryptString returns the same output for the same input under the fixed key and IV. The
    ''' four decrypted parts are joined as "a-b-c-d".
    ''' </summary>
    Public Shared Function SerialNumber(ByVal PluginKey As String) As String
        Dim sBuiltSerialNumber(3) As String
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(PluginKey & "\Current")
        For i As Integer = 0 To 3
            sBuiltSerialNumber(i) = Crypto.DecryptString(CStr(Key.GetValue(Crypto.EncryptString(CStr(i)))))
        Next
        Return String.Join("-", sBuiltSerialNumber)
    End Function
End Class
