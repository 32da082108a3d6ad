' Reads a site license from SiteLicense.dat in the add-on's data folder. The first line is
' decrypted with Crypto and split on "~" into letter code, site and company. The license is valid
' when its letter code equals the add-on's own code.
Imports System.IO
Imports Microsoft.Win32
Namespace Common
Public Class RegBySiteLicense
  Public Shared sPath As String = Plugin.ThisAddon.DataFolder & "\SiteLicense.dat"

  Public Shared Function isRegBySiteLicense() As Boolean
    Dim fiTested As New FileInfo(sPath)
    Try
      If Not fiTested Is Nothing Then
        isRegBySiteLicense = fiTested.Exists
        Exit Function
      End If
    Catch ex As Exception
      isRegBySiteLicense = False
    End Try
  End Function

  Public Shared Function SiteLicense() As SiteLicense
    Dim sFilePath As String = sPath

    Dim dataLine As String
    Dim sDecrypted As String
    Dim aSiteLic() As String

    Dim fiTested As New FileInfo(sFilePath)

    If fiTested.Exists Then
      Dim sr As StreamReader = File.OpenText(sFilePath)
      dataLine = sr.ReadLine()
      Do Until dataLine Is Nothing
        ' Both branches below return, so only the first line of the file is ever examined.
        sDecrypted = Crypto.DecryptString(dataLine)
        aSiteLic = sDecrypted.Split("~"c)
        ' Exactly three fields are required: "ABC~Main~Corp" has upper bound 2 and is accepted,
        ' while "ABC~Main" has upper bound 1 and gives Nothing.
        If aSiteLic.GetUpperBound(0) = 2 Then
          Return New SiteLicense(aSiteLic(0), aSiteLic(1), aSiteLic(2))
        Else
          Return Nothing
        End If
      Loop
      Return Nothing
    Else
      Return Nothing
    End If
  End Function

  ''' <summary>
  ''' Nothing, as returned for a missing or malformed file, gives False.
  ''' </summary>
  Public Shared Function IsSiteLicenseValid(ByVal SiteLicense As SiteLicense) As Boolean
    If SiteLicense IsNot Nothing Then
      Return (SiteLicense.SoftwareLetterCode = Plugin.ThisAddon.SoftwareLetterCode)
    Else
      Return False
    End If
  End Function

End Class
End Namespace
