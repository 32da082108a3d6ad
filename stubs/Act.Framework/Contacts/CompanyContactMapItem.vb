' Stand-in for the host's CompanyContactMapItem: a company field whose value the host copies to a
' field of the company's linked contacts (display names), one row of TBL_COMPANY_CONTACT_MAP in the
' stand-in database (COMPANYFIELD, CONTACTFIELD).
Namespace Act.Framework.Contacts
    Public Class CompanyContactMapItem
        Public ReadOnly Property CompanyFieldName As String
        Public ReadOnly Property ContactFieldName As String

        Friend Sub New(ByVal companyField As String, ByVal contactField As String)
            CompanyFieldName = companyField : ContactFieldName = contactField
        End Sub
    End Class
End Namespace
