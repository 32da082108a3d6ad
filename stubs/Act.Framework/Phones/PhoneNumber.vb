' Stand-in for the host's Act.Framework.Phones.PhoneNumber: the value of a phone field.
Namespace Act.Framework.Phones
    Public Class PhoneNumber
        Public ReadOnly Property FormattedNumber As String

        ''' <summary>The country's dialling code ("44"), empty where the number names none.</summary>
        Public ReadOnly Property CountryCode As String = ""
        ''' <summary>The number's digits without the country code.</summary>
        Public Property RawNumber As String = ""

        ''' <summary>A number as typed: "+44 20 7946 0003" has the country code 44 and the digits 2079460003.</summary>
        Public Sub New(ByVal number As String)
            FormattedNumber = number
            Dim m = System.Text.RegularExpressions.Regex.Match(If(number, ""), "^\s*\+(\d+)(.*)$")
            If m.Success Then CountryCode = m.Groups(1).Value
            RawNumber = System.Text.RegularExpressions.Regex.Replace(If(m.Success, m.Groups(2).Value, If(number, "")), "\D", "")
        End Sub

        ''' <summary>A number as formatted by the mask of its country (the country code's).</summary>
        Public Sub New(ByVal number As String, ByVal rawNumber As String, ByVal mask As Mask, ByVal countryCode As Integer)
            FormattedNumber = number
            Me.RawNumber = rawNumber : Me.CountryCode = countryCode.ToString()
        End Sub

        Public Overrides Function ToString() As String
            Return FormattedNumber
        End Function
    End Class
End Namespace
