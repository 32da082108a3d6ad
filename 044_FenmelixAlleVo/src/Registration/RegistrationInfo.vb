' Holds the result of a registration check and a site license built from already-decrypted values.
' RegistrationInfo carries a status that can be changed after construction, plus an optional
' former username that only the two-argument Friend constructor can set. SiteLicense stores the
' decrypted company, site and software code, and decides validity by checking the code against an
' add-on's code.
Namespace Registration

    Public Class RegistrationInfo

        Private _Status As RegistrationType
        ''' <summary>
        ''' Stays Nothing unless the two-argument constructor supplies a value.
        ''' </summary>
        Private _OldUsernameStillActive As String = Nothing

        Public Enum RegistrationType
            NotRegistered
            RegisteredByCode
            RegisteredBySerial
            RegisteredBySite
            RegisteredByACC
            RegisteredByServerName
            RegisteredByLicenseFile
            RegisteredAfterRestart
            OutdatedVersion
            SubscriptionIsCurrent
            SubscriptionIsExpired
        End Enum

        ''' <summary>
        ''' Leaves the status at NotRegistered, the enum's first and therefore default value.
        ''' </summary>
        Public Sub New()

        End Sub

        Friend Sub New(ByVal Status As RegistrationType)
            _Status = Status
        End Sub

        Friend Sub New(ByVal Status As RegistrationType, ByVal OldUsernameStillActive As String)
            ' Chains to the one-argument constructor so the status is set before the old username
            ' is stored.
            Me.New(Status)
            _OldUsernameStillActive = OldUsernameStillActive
        End Sub

        Public Property Type() As RegistrationType
            Get
                Return _Status
            End Get
            Set(ByVal value As RegistrationType)
                _Status = value
            End Set
        End Property

        Public ReadOnly Property OldUsernameStillActive() As String
            Get
                Return _OldUsernameStillActive
            End Get
        End Property

    End Class

    Friend Class SiteLicense

        Private _DecryptedCompany As String
        Private _DecryptedSite As String
        Private _DecryptedSoftwareCode As String
        Private _Addon As FenmelixAddon
        Public Sub New(ByVal Addon As FenmelixAddon, ByVal DecryptedSoftwareCode As String, ByVal DecryptedCompany As String, ByVal DecryptedSite As String)
            _Addon = Addon
            _DecryptedSoftwareCode = DecryptedSoftwareCode
            _DecryptedCompany = DecryptedCompany
            _DecryptedSite = DecryptedSite
        End Sub
        Public ReadOnly Property Company As String
            Get
                Return _DecryptedCompany
            End Get
        End Property

        Public ReadOnly Property Site As String
            Get
                Return _DecryptedSite
            End Get
        End Property

        Public Function IsValid() As Boolean
            'Include Activity and DiagPlan products (codes ranging from 810 to 819) in license
            If _Addon.Code = 810 Then
                ' With an add-on code of 810, any decrypted code from 810 to 819 passes, so "815"
                ' is valid and "820" is not.
                Return _DecryptedSoftwareCode >= 810 AndAlso _DecryptedSoftwareCode <= 819
            Else
                ' Every other add-on needs its code matched exactly.
                Return _DecryptedSoftwareCode = _Addon.Code
            End If
        End Function
    End Class

End Namespace
