' Stand-in for the host's Act.Framework.Phones.Mask: a country's phone number mask, one row of
' TBL_PHONEMASK in the stand-in database (COUNTRY, MASK: "%" a digit, ISDEFAULT, ISACTIVE).
Namespace Act.Framework.Phones
    Public Class Mask
        Public ReadOnly Property MaskText As String
        Public ReadOnly Property Country As Country

        Friend Sub New(ByVal text As String, ByVal country As Country)
            MaskText = text : Me.Country = country
        End Sub

        Public Overrides Function ToString() As String
            Return MaskText
        End Function
    End Class
End Namespace
