' Stand-in for the host's Act.Framework.Licensing.LicenseManager: the host's own serial number, read
' from the stand-in database's data file, and the users it licenses (the database's active users).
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

        Public Function GetSerialNumbers() As String()
            Return {Framework.Store.SerialNumber}
        End Function

        ''' <summary>The users the serial numbers license: the active users when one of them is the
        ''' database's serial number (dashes and case aside), else none.</summary>
        Public Function GetTotalUserCount(ByVal ParamArray serialNumbers As String()) As Integer
            Dim own = Framework.Store.SerialNumber.Replace("-", "")
            If Not serialNumbers.Any(Function(s) String.Equals(If(s, "").Replace("-", ""), own, StringComparison.OrdinalIgnoreCase)) Then Return 0
            Return Framework.Store.Users.Where(Function(u) u.Status = Users.UserStatus.Active).Count()
        End Function
    End Class
End Namespace
