' Stand-in for the host's Act.Framework.Phones.PhoneNumber: the value of a phone field.
Namespace Act.Framework.Phones
    Public Class PhoneNumber
        Public ReadOnly Property FormattedNumber As String

        Public Sub New(ByVal number As String)
            FormattedNumber = number
        End Sub

        ''' <summary>A number as formatted by the mask of its country (the country code's).</summary>
        Public Sub New(ByVal number As String, ByVal rawNumber As String, ByVal mask As Mask, ByVal countryCode As Integer)
            FormattedNumber = number
        End Sub

        Public Overrides Function ToString() As String
            Return FormattedNumber
        End Function
    End Class
End Namespace
