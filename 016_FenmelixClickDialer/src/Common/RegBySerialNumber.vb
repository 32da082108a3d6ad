' Checks registration against a serial file in the add-on's data folder. Each line of the file
' holds one string encrypted by Crypto. A line matches when its decrypted text, from the seventh
' character on, equals the add-on name followed by the host application's license serial number,
' ignoring case.
Imports System.IO
Imports Microsoft.Win32
Namespace Common
Public Class RegBySerialNumber
  ''' <summary>
  ''' The path is fixed when the type is first used, from the add-on's data folder at that time.
  ''' </summary>
  Public Shared sPath As String = Plugin.ThisAddon.DataFolder & "\Serial.dat"

  Public Shared Function isRegBySerial() As Boolean
    Dim fiTested As New FileInfo(sPath)
    Try
      If Not fiTested Is Nothing Then
        isRegBySerial = fiTested.Exists
        Exit Function
      End If
    Catch ex As Exception
      isRegBySerial = False
    End Try
  End Function

  Public Shared Function Registered() As Boolean
    Dim oActApp As Object = Plugin.ACTAPPL
    Dim sSerialNumber As String = oActApp.ActFramework.LicenseManager.SerialNumber

    Dim sFilePath As String = sPath

    Dim dataLine As String
    Dim sDecrypted As String

    Registered = False

    Dim fiTested As New FileInfo(sFilePath)

    If fiTested.Exists Then
      Dim sr As StreamReader = File.OpenText(sFilePath)
      dataLine = sr.ReadLine()
      Do Until dataLine Is Nothing
        sDecrypted = Crypto.DecryptString(dataLine)
        ' Mid(…, 7) skips the first six characters, which are not compared; with the name Tool and
        ' serial S1, a line must decrypt to any six characters followed by toolS1, in any case.
        Registered = (Mid(sDecrypted.ToLower(), 7) = Plugin.ThisAddon.Name.ToLower() & sSerialNumber.ToLower())
        ' The loop stops at the first match; otherwise the result of the last line compared is
        ' kept.
        If Registered Then Exit Do
        dataLine = sr.ReadLine()
      Loop
      sr.Close()

      Return Registered

    Else
      Return False
    End If
  End Function

End Class

End Namespace
