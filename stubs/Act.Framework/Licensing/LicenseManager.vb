' Stand-in for the host's Act.Framework.Licensing.LicenseManager: the host's own serial number, read
' from the stand-in database's data file.
Namespace Act.Framework.Licensing
    Public Class LicenseManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public ReadOnly Property SerialNumber As String
            Get
                Return Framework.Store.SerialNumber
            End Get
        End Property
    End Class
End Namespace
