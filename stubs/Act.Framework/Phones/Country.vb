' Stand-in for the host's Act.Framework.Phones.Country: a country of the phone masks, one row of
' TBL_COUNTRY in the stand-in database (NAME, CODE: the dialling code).
Namespace Act.Framework.Phones
    Public Class Country
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
