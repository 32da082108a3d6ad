' Read-only holder for the three fields of a site license line; the constructor takes them in the
' same order as the split in RegBySiteLicense.SiteLicense: letter code, site, company.
Namespace Common
Public Class SiteLicense
  Private _Company As String
  Private _Site As String
  Private _SoftwareLetterCode As String


  Public Sub New(ByVal SoftwareLetterCode As String, ByVal Site As String, ByVal Company As String)
    _SoftwareLetterCode = SoftwareLetterCode
    _Company = Company
    _Site = Site
  End Sub

  Public ReadOnly Property Company() As String
    Get
      Return _Company
    End Get
  End Property

  Public ReadOnly Property Site() As String
    Get
      Return _Site
    End Get
  End Property

  Public ReadOnly Property SoftwareLetterCode() As String
    Get
      Return _SoftwareLetterCode
    End Get
  End Property
End Class


End Namespace
