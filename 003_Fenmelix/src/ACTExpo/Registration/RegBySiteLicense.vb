' Reads site licences from "SiteLicense.dat" and also holds the shared RegistrationInfo result
' type and a database-ID licence check. RegBySiteLicense takes the file's first line as a
' three-character software code followed by encrypted text. That text is decrypted with the
' add-on's crypto, passed through RegNumberItems.GetRegisteredItem and split on "~" into company
' and site, giving a SiteLicense whose IsValid compares the code with Addon.Code. RegByDatabaseID
' decrypts a licence number with the custom database's key and IV and compares one field with a
' database ID. Parse and decryption failures come back as Nothing or False, not as exceptions.
Imports Fenmelix.ACTExpo
Namespace ACTExpo.Registration

    Friend Class RegBySiteLicense
        Public Shared Function isRegBySiteLicense(Addon As FenmelixAddon) As Boolean
            Dim f1 As New System.IO.FileInfo(Addon.DataFolder + "\" + "SiteLicense.dat")
            Try
                If f1 IsNot Nothing Then
                    Return f1.Exists
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Only the first line counts: every path inside the loop returns, and Exit Do follows, so
        ''' an empty file returns Nothing.
        ''' </summary>
        Public Shared Function SiteLicense(Addon As FenmelixAddon) As SiteLicense
            Dim SearchRegistrationFile As New System.IO.FileInfo(Addon.DataFolder + "\" + "SiteLicense.dat")
            If SearchRegistrationFile.Exists Then
                Dim StreamReader As System.IO.StreamReader
                Dim sInputLine As String
                StreamReader = System.IO.File.OpenText(SearchRegistrationFile.FullName)
                sInputLine = StreamReader.ReadLine
                Do Until sInputLine Is Nothing
                    Try
                        Dim DecryptedSoftwareCode As String
                        Dim EncryptedRegisteredName As String
                        Dim DecryptedRegisteredName As String
                        Dim DecryptedNumber As String
                        Dim RegisteredItems As String
                        Dim RegisteredItemsArray() As String
                        ' A line shorter than three characters throws here; the Catch turns that
                        ' into Nothing.
                        DecryptedSoftwareCode = sInputLine.Substring(0, 3)
                        EncryptedRegisteredName = sInputLine.Substring(3)
                        DecryptedRegisteredName = Addon.Registration.Crypto.DecryptString(EncryptedRegisteredName)
                        DecryptedNumber = RegNumberItems.GetRegisteredItem(DecryptedRegisteredName)
                        RegisteredItems = DecryptedNumber
                        RegisteredItemsArray = RegisteredItems.Split("~"c)
                        ' Exactly two parts are required: "Acme~Main" gives company "Acme" and
                        ' site "Main", while "Acme" or "A~B~C" gives Nothing.
                        If RegisteredItemsArray.Length = 2 Then
                            Return New SiteLicense(Addon, DecryptedSoftwareCode, RegisteredItemsArray(0), RegisteredItemsArray(1))
                        Else
                            Return Nothing
                        End If
                    Catch ex As Exception
                        Return Nothing
                    End Try
                    Exit Do
                Loop
                Return Nothing
            Else
                Return Nothing
            End If
        End Function
    End Class
    Friend Class SiteLicense
        Dim _DecryptedCompany As String
        Dim _DecryptedSite As String
        Dim _DecryptedSoftwareCode As String
        Dim _Addon As FenmelixAddon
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
        ''' <summary>
        ''' CDbl makes the check numeric, so "012" equals a Code of 12; a non-numeric code throws
        ''' InvalidCastException to the caller.
        ''' </summary>
        Public Function IsValid() As Boolean
            Dim sc As Double = CDbl(_DecryptedSoftwareCode)
            Return (sc = _Addon.Code)
        End Function
    End Class
    ''' <summary>
    ''' Carries a registration outcome and, optionally, an old username that is still active.
    ''' </summary>
    Public Class RegistrationInfo
        Public Enum RegistrationType
            NotRegistered
            RegisteredByCode
            RegisteredBySerial
            RegisteredBySite
            RegisteredByACC
            RegisteredByServerName
            RegisteredByLicenseFile
            OutdatedVersion
            SubscriptionIsCurrent
            SubscriptionIsExpired
        End Enum
        ''' <summary>
        ''' With the parameterless constructor this keeps the enum default, NotRegistered.
        ''' </summary>
        Dim _Status As RegistrationType
        Dim _OldUsernameStillActive As String = Nothing
        Public Sub New()

        End Sub
        Friend Sub New(ByVal Status As RegistrationType)
            _Status = Status
        End Sub
        Friend Sub New(ByVal Status As RegistrationType, ByVal OldUsernameStillActive As String)
            _Status = Status
            _OldUsernameStillActive = OldUsernameStillActive
        End Sub
        ''' <summary>
        ''' Writable so callers can relabel an outcome, as the registration-file check does.
        ''' </summary>
        Public Property Type As RegistrationType
            Get
                Return _Status
            End Get
            Set(value As RegistrationType)
                _Status = value
            End Set
        End Property
        Public ReadOnly Property OldUsernameStillActive As String
            Get
                Return _OldUsernameStillActive
            End Get
        End Property
    End Class
    Public Class RegByDatabaseID
        ''' <summary>
        ''' Decrypts everything after the first five characters, using a new RegistrationCrypto
        ''' built from the custom database's Key and IV. The result is split on commas, and the
        ''' second field must equal databaseID exactly. A string of five characters or fewer, a
        ''' decryption failure or a missing second field throws, and the Catch returns False.
        ''' </summary>
        Shared Function isValid(ByVal customDatabase As FenmelixCustomDatabase, ByVal licenseNumber As String, databaseID As String) As Boolean
            Try
                Dim valid As Boolean = True
                Dim DescriptDefault As New RegistrationCrypto(customDatabase.Registration.Crypto.Key, customDatabase.Registration.Crypto.IV, False)
                Dim t As String
                t = DescriptDefault.DecryptString(licenseNumber.Substring(5))
                'custom license string: 08/2009=licensed,01EXPOPRT2009
                Dim ss() As String
                ss = Split(t, ",")
                ' Only the second field is compared, so any fields after it are ignored.
                valid = ss(1) = databaseID
                Return valid
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
