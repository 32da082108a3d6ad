' Manages add-on subscriptions against a SOAP web service and caches the results in the current
' user's registry, so the server is contacted roughly once a day. GetExpoSubscriptionServiceClient
' builds the WCF client. RefreshRegistryWithDataFromServer fetches an account's subscription list,
' and SaveSubscriptionListToRegistry replaces the cached account tree and stamps an encrypted
' last-check time. GetSubscriptionFromRegistry decrypts a cached entry back into an
' AddonSubscriptionExt, and GetSubscription uses the age of the last check to choose between cache
' and server. StatusNotification keeps per-add-on records of dismissed expiry warnings, which
' DisplaySubscriptionStatusIfNecessary reads so each warning band is shown once.
Imports System.ServiceModel
Imports System.ServiceModel.Security
Imports Fenmelix.ACTExpo.Extensions
Imports System.Security.Permissions
Imports Fenmelix.ACTExpo.ExpoSubscription
Imports Act.Framework
Imports Act.Framework.Users
Imports Microsoft.Win32
Imports Act.Shared.Licensing

Namespace ACTExpo
Public Class SubscriptionManager
#Region "Constants"

    'To avoid .net throwing maximum XML size received.
    Const MAX_MESS_SIZE As Integer = 10
    ''' <summary>
    ''' Used as a day count: more than this many days before expiry, all notification records are
    ''' cleared and nothing is shown.
    ''' </summary>
    Const MAX_POOL_SIZE As Integer = 30
    ''' <summary>
    ''' Used as the reader quota MaxDepth, so incoming XML may nest at most 12 levels.
    ''' </summary>
    Const MAX_STRINGCONTENT_LENGTH As Integer = 12
    Const MAX_ARRAY_LENGTH As Integer = 16
    Const MAX_BYTESPERREAD As Integer = 4
    Const MAX_NAMETABLECHAR_COUNT As Integer = 16

    ''' <summary>
    ''' Root key for all cached data. Account keys sit directly under it, and username or
    ''' serial-number keys sit one level below those.
    ''' </summary>
    Const TOP_PATH = "Software\Fenmelix"
    ''' <summary>
    ''' Holds the encrypted LastServerCheck value shared by every account on this Windows user.
    ''' </summary>
    Const ACCOUNT_PATH = "Software\Fenmelix\Account"



#End Region

#Region "Server Connection"
    ''' <summary>
    ''' Accesses the Fenmelix subscription web service, returns a ExpoSubscriptionService instance.
    ''' </summary>
    Friend Shared Function GetExpoSubscriptionServiceClient() As ExpoSubscriptionServiceSoapClient

        ' Stays Nothing if anything below throws, because the exception is swallowed. Every caller
        ' checks for Nothing before using the client.
        Dim client As ExpoSubscriptionServiceSoapClient = Nothing
        Try
            Dim binding = New BasicHttpBinding()
            binding.Name = "Service1Soap"
            binding.CloseTimeout = New System.TimeSpan(0, 2, 0)
            binding.OpenTimeout = New System.TimeSpan(0, 2, 0)
            ' Ten minutes from MAX_MESS_SIZE, while the other three timeouts are two minutes each.
            binding.ReceiveTimeout = New TimeSpan(0, MAX_MESS_SIZE, 0)
            binding.SendTimeout = New System.TimeSpan(0, 2, 0)
            binding.AllowCookies = False
            binding.BypassProxyOnLocal = False
            binding.HostNameComparisonMode = HostNameComparisonMode.StrongWildcard
            binding.MaxBufferSize = 10240000
            binding.MaxBufferPoolSize = 30720000
            ' WCF requires MaxBufferSize and MaxReceivedMessageSize to be equal in Buffered
            ' transfer mode, so one is copied from the other.
            binding.MaxReceivedMessageSize = binding.MaxBufferSize
            binding.MessageEncoding = WSMessageEncoding.Text
            binding.TextEncoding = System.Text.Encoding.UTF8
            binding.TransferMode = TransferMode.Buffered
            binding.Security.Transport.ClientCredentialType = HttpClientCredentialType.None
            binding.Security.Transport.ProxyCredentialType = HttpProxyCredentialType.None
            binding.Security.Transport.Realm = ""

            Dim quotas = New System.Xml.XmlDictionaryReaderQuotas()

            quotas.MaxDepth = MAX_STRINGCONTENT_LENGTH
            quotas.MaxStringContentLength = 12288000
            quotas.MaxArrayLength = 16384000
            quotas.MaxBytesPerRead = 4096000
            quotas.MaxNameTableCharCount = 16384000

            binding.ReaderQuotas = quotas

            Dim isProduction As Boolean = True
            If My.Computer.Name.ToUpper() = "DEVBOX2000" Then
                isProduction = True
            End If
            ' The setting SubscriptionServerURL under HKCU\Software\Fenmelix names another server (plain HTTP).
            Dim serverURL As String = CStr(Registry.GetValue("HKEY_CURRENT_USER\" & TOP_PATH, "SubscriptionServerURL", ""))
            ' Whether the key or only the value is missing, VB string comparison treats the result
            ' as empty, and production stays selected.
            If serverURL <> "" Then isProduction = False

            Dim endpoint As EndpointAddress = Nothing
            If isProduction Then
                ' This assignment is process-wide, so every later ServicePointManager connection
                ' in the add-on's process is also restricted to TLS 1.2.
                System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                binding.Security.Mode = BasicHttpSecurityMode.Transport
                endpoint = New EndpointAddress("https://subscriptions.example/ExpoSubscriptionService.asmx")
            Else
                ' The stored URL is used as given, with no transport security, and the service
                ' file name is appended after a slash.
                endpoint = New EndpointAddress(serverURL & "/ExpoSubscriptionService.asmx")
            End If

            client = New ExpoSubscriptionServiceSoapClient(binding, endpoint)
            client.ChannelFactory.Credentials.ServiceCertificate.SslCertificateAuthentication = New X509ServiceCertificateAuthentication
            ' With ChainTrust, the server certificate must chain to a trusted root.
            client.ChannelFactory.Credentials.ServiceCertificate.SslCertificateAuthentication.CertificateValidationMode = X509CertificateValidationMode.ChainTrust



        Catch ex As Exception

        End Try

        Return client
    End Function

    ''' <summary>
    ''' Performs a web services request to get the subscription account.
    ''' </summary>
    ''' <param name="accountNumber">The account's number, 6 alphanumeric characters, 7 if this is a beta account.</param>
    ''' <remarks>The account should be retrieved by accountNumber because this value is provisioned to the addon server by EPS.
    ''' Similarly, the email could change, but would still be maintained in ProspectCenter.</remarks>
    Friend Shared Function GetAccountFromServer(accountNumber As String, email As String, ByRef errorMessage As String) As SubscriptionAccount

        ' Returns Nothing both when no client could be built and when the call throws. Only the
        ' second case sets errorMessage.
        Dim result As SubscriptionAccount = Nothing

        Dim client As ExpoSubscriptionServiceSoapClient = GetExpoSubscriptionServiceClient()
        If client IsNot Nothing Then
            Try
                result = client.GetAccount(accountNumber, email)
            Catch ex As Exception
                errorMessage = ex.Message
            End Try
        End If

        Return result

    End Function

    ''' <summary>
    ''' Returns the addon's subscription if one exists for this serial number. If one exists, then it will also read from the cache (registry) to avoid overhead.
    ''' </summary>
    Friend Shared Function GetSubscription(accountNumber As String, addonCode As String, username As String, serialNumber As SerialNumber, ByRef errorMessage As String) As AddonSubscriptionExt
        ' The lookup runs in three stages. It reads the cache only if the server was checked
        ' within 7 days. If nothing valid is found, it does a full refresh and rereads. If a valid
        ' entry exists but the last check is over a day old, it tries a soft refresh.
        Dim result As AddonSubscriptionExt = Nothing
        If IsLastServerCheckWithinDays(7) Then
            result = GetSubscriptionFromRegistry(accountNumber, addonCode, username, serialNumber)
        End If
        ' Example: last check 10 days ago. The cache is skipped, result is Nothing, so the server
        ' is queried. If that fails, the reread may still return stale cached data, because the
        ' refresh does not clear the cache on failure.
        If result Is Nothing OrElse result.HasExpired Then
            RefreshRegistryWithDataFromServer(accountNumber, username, serialNumber, errorMessage)
            result = GetSubscriptionFromRegistry(accountNumber, addonCode, username, serialNumber)
        ElseIf Not IsLastServerCheckWithinDays(1) Then
            ' Passing True means a failed refresh leaves the timestamp unchanged. With the cached
            ' result kept, the next call retries the server. Example: checked 30 hours ago and the
            ' server is unreachable, so the cached subscription is returned and the call after
            ' this one tries again.
            If RefreshRegistryWithDataFromServer(accountNumber, username, serialNumber, errorMessage, True) Then
                result = GetSubscriptionFromRegistry(accountNumber, addonCode, username, serialNumber)
            End If
        End If
        Return result
    End Function

    Friend Shared Function GetSubscriptionFromServer(accountNumber As String, addonCode As String, username As String, serialNumber As SerialNumber, ByRef errorMessage As String) As AddonSubscriptionExt
        ' Always queries the server, regardless of cache age. The result is whatever the cache
        ' holds afterwards, which can be older data if the refresh failed.
        GetSubscriptionFromServer = Nothing
        RefreshRegistryWithDataFromServer(accountNumber, username, serialNumber, errorMessage)

        GetSubscriptionFromServer = GetSubscriptionFromRegistry(accountNumber, addonCode, username, serialNumber)

    End Function

    Friend Shared Function GetSubscriptionFromRegistry(accountNumber As String, addonCode As String, username As String, serialNumber As SerialNumber) As AddonSubscriptionExt
        ' Stays Nothing when neither the username key nor the serial-number key has a value named
        ' after the add-on code. serialNumber must not be Nothing, because its ActSerialNumber is
        ' read unconditionally.
        GetSubscriptionFromRegistry = Nothing
        'Either the username must be subscribed, or it must be the serial number as the username.
        Dim usernameRegistry As ApplicationSettings = GetAppSettings(accountNumber, username)
        Dim serialNumberRegistry As ApplicationSettings = GetAppSettings(accountNumber, serialNumber.ActSerialNumber)

        'Try cloud user's registry
        Dim addonCodeSetting As New ApplicationSettings.StringSetting(addonCode, "")
        Dim encryptedSubscription As String = usernameRegistry.GetSetting(addonCodeSetting, ApplicationSettings.Location.CurrentUser)
        If encryptedSubscription <> String.Empty Then
            GetSubscriptionFromRegistry = New AddonSubscriptionExt
            ' Username records which key matched, so a later DeleteSubscriptionFromRegistry
            ' targets the same key.
            GetSubscriptionFromRegistry.Username = username
        Else
            'Try serial number as username
            encryptedSubscription = serialNumberRegistry.GetSetting(addonCodeSetting, ApplicationSettings.Location.CurrentUser)
            If encryptedSubscription <> String.Empty Then
                GetSubscriptionFromRegistry = New AddonSubscriptionExt
                GetSubscriptionFromRegistry.Username = serialNumber.ActSerialNumber
            End If
        End If

        If GetSubscriptionFromRegistry IsNot Nothing Then
            GetSubscriptionFromRegistry.AddonCode = addonCode
            ' After decryption the value has the form Id|ValidUntil|SeatCount|Saved, in the field
            ' order written by SaveSubscriptionToRegistry.
            encryptedSubscription = Crypto2.DecryptString(encryptedSubscription)
            Dim parts As String() = encryptedSubscription.Split("|"c)
            ' Each field is parsed in its own Try, so a short or malformed value leaves only that
            ' property at its default. A missing index is swallowed the same way.
            Try
                GetSubscriptionFromRegistry.Id = CInt(parts(0))
            Catch ex As Exception
            End Try
            Try
                ' Written with DateTime.ToString and read with DateTime.Parse, both under the
                ' current culture, so the round trip relies on the culture staying the same
                ' between save and load.
                GetSubscriptionFromRegistry.ValidUntil = DateTime.Parse(parts(1))
            Catch ex As Exception
            End Try
            Try
                GetSubscriptionFromRegistry.SeatCount = CInt(parts(2))
            Catch ex As Exception
            End Try
            Try
                GetSubscriptionFromRegistry.Saved = DateTime.Parse(parts(3))
            Catch ex As Exception
            End Try

            ' The account details come from the shared account-level key, not from the per-user
            ' entry. They reflect whichever subscription was saved last.
            GetSubscriptionFromRegistry.Account = New SubscriptionAccount

            'Get account information
            Dim accountSettings As ApplicationSettings = GetAppSettings(accountNumber)
            Dim accountNumberSetting As New ApplicationSettings.StringSetting("AccountNumber", "")
            GetSubscriptionFromRegistry.Account.AccountNumber = accountSettings.GetSetting(accountNumberSetting, ApplicationSettings.Location.CurrentUser)
            Dim firstNameSetting As New ApplicationSettings.StringSetting("FirstName", "")
            GetSubscriptionFromRegistry.Account.FirstName = accountSettings.GetSetting(firstNameSetting, ApplicationSettings.Location.CurrentUser)
            Dim lastNameSetting As New ApplicationSettings.StringSetting("LastName", "")
            GetSubscriptionFromRegistry.Account.LastName = accountSettings.GetSetting(lastNameSetting, ApplicationSettings.Location.CurrentUser)
            Dim accountEmailSetting As New ApplicationSettings.StringSetting("AccountEmail", "")
            GetSubscriptionFromRegistry.Account.Email = accountSettings.GetSetting(accountEmailSetting, ApplicationSettings.Location.CurrentUser)
        End If

    End Function

    Friend Shared Sub DisplayErrorConnectingMessage(errorMessage As String)

        ' Picks between a server-side and a connectivity message, and appends the caught exception
        ' text in either case.
        If Windows.Windows.IsInternetConnectionUp() Then
            System.Windows.Forms.MessageBox.Show(String.Format("Unable to reach the Fenmelix subscription server. Please try again later.{0}{1}Detailed message:{2}{3}", vbCrLf, vbCrLf, vbCrLf, errorMessage), "Fenmelix Susbcription Server Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        Else
            System.Windows.Forms.MessageBox.Show(String.Format("Please check your Internet connection and try again.{0}{1}Detailed message:{2}{3}", vbCrLf, vbCrLf, vbCrLf, errorMessage), "No Internet Connection", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End If
    End Sub
#End Region

#Region "Web Service CRUD"

    Friend Shared Function Deactivate(subscription As AddonSubscription, ByRef returnedId As Integer) As Boolean

        ' Stays False when no client is built or the call throws. In both cases returnedId keeps
        ' the caller's value.
        Dim result As Boolean
        Dim client As ExpoSubscriptionServiceSoapClient = GetExpoSubscriptionServiceClient()
        If client IsNot Nothing Then
            Try
                returnedId = client.DeactivateSubscription(subscription.Account.AccountNumber, subscription.AddonCode, subscription.SubProductName, subscription.Username)
                ' The service signals success with a nonzero id.
                result = returnedId <> 0
            Catch ex As Exception
            End Try
        End If
        Return result

    End Function
#End Region

#Region "Notifications"
    ''' <summary>
    ''' Warning bands are chosen from whole days until ValidUntil. DateDiff by day counts midnight
    ''' crossings, so 23:00 today to 01:00 tomorrow counts as 1.
    ''' </summary>
    Friend Shared Sub DisplaySubscriptionStatusIfNecessary(actAppl As Act.UI.ActApplication, addon As FenmelixAddon, status As SubscriptionStatus, log As Files.TraceLog)

        Dim day As StatusNotification.DayEnum = StatusNotification.DayEnum.Day0
        If addon.Subscription IsNot Nothing Then
            ' Example: ValidUntil in 20 days gives 20, which falls in the 16–30 band and selects
            ' Day30.
            Dim daysUntilValidDate As Integer = DateDiff(DateInterval.Day, Now, addon.Subscription.ValidUntil)

            ' More than 30 days out means any previous countdown is over, such as after a renewal.
            ' All records are wiped so the next cycle shows every warning again.
            If daysUntilValidDate > MAX_POOL_SIZE Then
                status.StatusNotification.DeleteAll()
                Exit Sub
            End If

            'Only show notification if we haven't done so in the past.
            If daysUntilValidDate > 15 Then
                ' Each band first erases records of the smaller bands, which clears leftovers from
                ' an earlier period. The current band's own record is kept, so it is still checked
                ' below. The HasBeenShow values were loaded when status was built, so the
                ' deletions don't affect these checks.
                status.StatusNotification.DeleteBelow(StatusNotification.DayEnum.Day30)
                If status.StatusNotification.NotificationMinus30.HasBeenShow Then Exit Sub
                day = StatusNotification.DayEnum.Day30
            ElseIf daysUntilValidDate > 5 Then
                status.StatusNotification.DeleteBelow(StatusNotification.DayEnum.Day15)
                If status.StatusNotification.NotificationMinus15.HasBeenShow Then Exit Sub
                day = StatusNotification.DayEnum.Day15
            ElseIf daysUntilValidDate > 3 Then
                status.StatusNotification.DeleteBelow(StatusNotification.DayEnum.Day5)
                If status.StatusNotification.NotificationMinus5.HasBeenShow Then Exit Sub
                day = StatusNotification.DayEnum.Day5
            ElseIf daysUntilValidDate > 2 Then
                status.StatusNotification.DeleteBelow(StatusNotification.DayEnum.Day3)
                If status.StatusNotification.NotificationMinus3.HasBeenShow Then Exit Sub
                day = StatusNotification.DayEnum.Day3
            ElseIf daysUntilValidDate >= 1 Then
                status.StatusNotification.DeleteBelow(StatusNotification.DayEnum.Day2)
                If status.StatusNotification.NotificationMinus2.HasBeenShow Then Exit Sub
                day = StatusNotification.DayEnum.Day2
            Else
                If status.StatusNotification.NotificationMinus1.HasBeenShow Then Exit Sub
                day = StatusNotification.DayEnum.Day1
            End If
            Dim frm As New Forms.FormSubscriptionStatus(actAppl, addon, status, day, log)
            ' The dialog is modal, so this call returns only after the user closes it.
            frm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Verifies if the addon currently has no license, yet has previously been registered (at a time when it did have a valid)
    ''' subscription, and renews it if necessary. This typically occurs when an account's subscription has just been renewed,
    ''' yet the client has done nothing to make sure their add-on accesses the server. But their subscription could have
    ''' been renewed... by one year.
    ''' </summary>
    Friend Shared Function CheckIfSubscriptionHasBeenEnteredSinceLogon(ByRef addon As FenmelixAddon) As Boolean

        ' Works only from cached data and never contacts the server. An empty account number means
        ' nothing was ever cached locally.
        Dim accountInfo As SubscriptionAccount = addon.LocallyStoredAccountInfo
        If accountInfo.AccountNumber <> String.Empty Then
            Dim subscription As AddonSubscriptionExt = GetSubscriptionFromRegistry(accountInfo.AccountNumber, addon.Code, addon.Registration.Username, New SerialNumber(addon))
            ' All three checks must pass: the entry exists, has not expired, and passes
            ' WasSavedWithinLast7Days.
            If subscription IsNot Nothing AndAlso Not subscription.HasExpired AndAlso subscription.WasSavedWithinLast7Days() Then
                ' addon is passed ByRef, so the caller's variable sees the new subscription and
                ' registration state.
                addon.Subscription = subscription
                addon.Registration.Information = New Registration.RegistrationInfo(Registration.RegistrationInfo.RegistrationType.SubscriptionIsCurrent)
                Return True
            End If
        End If
        Return False
    End Function

#End Region

#Region "Registry - Account"
    Private Overloads Shared Function GetAppSettings(accountNumber As String) As ApplicationSettings

        ' Example: account AB12CD maps to TOP_PATH\[AB12CD], which holds the account-wide fields.
        Dim SegregationRegistry As String = String.Format("{0}\{1}", TOP_PATH, GetAccountRegistrySyntax(accountNumber))
        Dim accountRegistry As New ApplicationSettings(SegregationRegistry)
        Return accountRegistry

    End Function

    Private Overloads Shared Function GetAppSettings(accountNumber As String, username As String) As ApplicationSettings

        Dim SegregationRegistry As String = String.Format("{0}\{1}\{2}", TOP_PATH, GetAccountRegistrySyntax(accountNumber), username)
        Dim accountRegistry As New ApplicationSettings(SegregationRegistry)
        Return accountRegistry

    End Function

    Private Overloads Shared Function GetAccountRegistrySyntax(accountNumber As Object) As String
        ' The parameter is typed Object, so String.Format converts whatever is passed. Nothing
        ' produces "[]".
        Return String.Format("[{0}]", accountNumber)
    End Function
#End Region

#Region "Registry - Subscription"
    ''' <summary>
    ''' Retrieves the account's subscriptions from the server and saves them to registry. Avoids a
    ''' call to the EXPO server for subsequent runs on the same computer/user.
    ''' </summary>
    ''' <param name="dontSaveLastServerCheckOnFail">Set to true when a subscription was already found, but just need to check with server in case changes work. 
    ''' If nothing had been found previously in registry, then dont set it to true so another call to server will be done within the next 24 hours. Else, failure
    ''' to return a subscription will result in infringing ACT Horizon's constraint that we check with server at least once a day to see if number of seat matches with Aria billing.</param>
    Friend Shared Function RefreshRegistryWithDataFromServer(accountNumber As String, username As String, serialNumber As SerialNumber, ByRef errorMessage As String, Optional ByVal dontSaveLastServerCheckOnFail As Boolean = False) As Boolean

        ' Returns True only when both the call and the cache rewrite succeed. Both run in one Try,
        ' so a save failure is reported like a network failure.
        Dim result As Boolean
        Dim client As ExpoSubscriptionServiceSoapClient = GetExpoSubscriptionServiceClient()
        If client IsNot Nothing Then
            Dim subscriptionList As List(Of AddonSubscription) = Nothing
            Try
                Dim compName As String = My.Computer.Name
                ' Sends this computer's name, the serial number and the seat count as one
                ' encrypted pipe-separated string, along with the account and username.
                Dim encryptedComputerName As String = Crypto2.EncryptString(String.Format("{0}|{1}|{2}", compName, serialNumber.ActSerialNumber, serialNumber.Seats))
                subscriptionList = client.GetSubscriptionListByAccountNumber(accountNumber, username, encryptedComputerName)

                'Save subscription lists.
                SaveSubscriptionListToRegistry(accountNumber, subscriptionList)
                ' No explicit timestamp is needed here, because SaveSubscriptionListToRegistry has
                ' already recorded the check.
                result = True
            Catch ex As Exception
                ' On the default path a failure still counts as a check, which postpones the next
                ' attempt. The soft refresh in GetSubscription sets the flag so it can retry.
                If Not dontSaveLastServerCheckOnFail Then
                    SaveLastServerCheck()
                End If
                errorMessage = ex.Message
            End Try
        End If

        Return result
    End Function

    ''' <summary>
    ''' Stores subscription locally on register to reduce calls to the web service.
    ''' Clears all subscriptions and re-saves the new list.
    ''' </summary>
    Private Shared Sub SaveSubscriptionListToRegistry(accountNumber As String, subscriptions As List(Of AddonSubscription))
        'First delete all subscriptions in registry related to this account.
        SaveLastServerCheck()
        ' The whole account tree is removed before rewriting. Subscriptions the server no longer
        ' returns disappear, and a Nothing or empty list leaves the account uncached.
        DeleteAccountFromRegistry(accountNumber)
        If subscriptions IsNot Nothing Then
            For Each s In subscriptions
                ' Each entry is written under its own Account.AccountNumber, which may differ from
                ' the accountNumber key deleted above.
                SaveSubscriptionToRegistry(s, s.AddonCode)
            Next
        End If

    End Sub

    Private Shared Sub SaveSubscriptionToRegistry(subscription As AddonSubscription, addonCode As String)
        ' These account-wide fields are overwritten by every subscription in the list, so the last
        ' one written wins.
        Dim accountRegistry As ApplicationSettings = GetAppSettings(subscription.Account.AccountNumber)
        Dim accountNumberSetting As New ApplicationSettings.StringSetting("AccountNumber", "")
        accountRegistry.SetSetting(accountNumberSetting, subscription.Account.AccountNumber, ApplicationSettings.Location.CurrentUser)
        Dim accountEmailSetting As New ApplicationSettings.StringSetting("AccountEmail", "")
        accountRegistry.SetSetting(accountEmailSetting, subscription.Account.Email, ApplicationSettings.Location.CurrentUser)
        Dim firstNameSetting As New ApplicationSettings.StringSetting("FirstName", "")
        accountRegistry.SetSetting(firstNameSetting, subscription.Account.FirstName, ApplicationSettings.Location.CurrentUser)
        Dim lastNameSetting As New ApplicationSettings.StringSetting("LastName", "")
        accountRegistry.SetSetting(lastNameSetting, subscription.Account.LastName, ApplicationSettings.Location.CurrentUser)

        Dim usernameRegistry As ApplicationSettings = GetAppSettings(subscription.Account.AccountNumber, subscription.Username)
        Dim addonCodeSetting As New ApplicationSettings.StringSetting(subscription.AddonCode, "")
        ' The plaintext is Id|ValidUntil|SeatCount|now before encryption. This field order must
        ' match the parsing in GetSubscriptionFromRegistry.
        usernameRegistry.SetSetting(addonCodeSetting, Crypto2.EncryptString(String.Format("{0}|{1}|{2}|{3}", subscription.Id.ToString(), subscription.ValidUntil.ToString(), subscription.SeatCount, Now.ToString())), ApplicationSettings.Location.CurrentUser)

    End Sub

    Friend Shared Function DeleteSubscriptionFromRegistry(subscription As AddonSubscription) As Boolean
        Dim result As Boolean
        ' CreateSubKey opens the key, or creates it empty if it is absent, so the deletion below
        ' always has a key to act on.
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(String.Format("{0}\{1}\{2}", TOP_PATH, GetAccountRegistrySyntax(subscription.Account.AccountNumber), subscription.Username))

        Try
            ' With throwOnMissing set to True, an absent value throws and is swallowed, so the
            ' function returns False.
            key.DeleteValue(subscription.AddonCode, True)
            result = True
        Catch ex As Exception
        End Try
        key.Close()
        Return result
    End Function

    ''' <summary>
    ''' Removes all subscriptions related to an account (all addons and seats) from registry.
    ''' </summary>
    Private Shared Function DeleteAccountFromRegistry(accountNumber As String) As Boolean
        Dim result As Boolean
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(TOP_PATH)
        Try
            ' Uses the same bracketed account name as GetAppSettings. A missing account tree
            ' throws and is swallowed, so the result is False.
            key.DeleteSubKeyTree(GetAccountRegistrySyntax(accountNumber), True)
            result = True
        Catch ex As Exception
        End Try
        key.Close()
        Return result
    End Function

    Private Shared Sub SaveLastServerCheck()
        Dim appSettings As New ApplicationSettings(ACCOUNT_PATH)
        Dim lastServerCheck As New ApplicationSettings.StringSetting("LastServerCheck", "")
        ' Stores the local time as an encrypted current-culture string. GetLastServerCheck parses
        ' it back.
        appSettings.SetSetting(lastServerCheck, Crypto2.EncryptString(Now.ToString), ApplicationSettings.Location.CurrentUser)
    End Sub

    Friend Shared Function GetLastServerCheck() As DateTime?
        ' Returns Nothing for an empty value, or when decryption or parsing fails. In both cases
        ' callers treat the server as never checked.
        GetLastServerCheck = Nothing
        Dim appSettings As New ApplicationSettings(ACCOUNT_PATH)
        Dim lastServerCheck As New ApplicationSettings.StringSetting("LastServerCheck", "")
        Dim lastServerCheckString As String = appSettings.GetSetting(lastServerCheck, ApplicationSettings.Location.CurrentUser)
        If lastServerCheckString <> String.Empty Then
            Try
                lastServerCheckString = Crypto2.DecryptString(lastServerCheckString)
                GetLastServerCheck = DateTime.Parse(lastServerCheckString)
            Catch ex As Exception
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns whether the server was last checked within the given number of days.
    ''' </summary>
    Friend Shared Function IsLastServerCheckWithinDays(numberOfDays) As Boolean
        Dim lastServerCheck As DateTime? = GetLastServerCheck()
        If lastServerCheck IsNot Nothing Then
            ' Compares in hours, so 7 days means fewer than 168 hours. A check 170 hours ago
            ' returns False. With no timestamp the result is always False.
            Return DateDiff(DateInterval.Hour, lastServerCheck.Value, Now) < numberOfDays * 24
        Else
            Return False
        End If
    End Function
#End Region

End Class

#Region "SubscriptionStatus"

''' <summary>
''' Pairs an add-on with its dismissal records, loaded from the registry once at construction. Later
''' registry changes are not reflected.
''' </summary>
Public Class SubscriptionStatus
    Public Property StatusNotification As StatusNotification
    Public Property Addon As FenmelixAddon

    Public Sub New(addon As FenmelixAddon)
        Me.Addon = addon
        StatusNotification = New StatusNotification(addon)
    End Sub

    Public ReadOnly Property HasNotifications As Boolean
        Get
            ' True if any of the six slots is set. The StatusNotification constructor assigns
            ' every slot, including those whose registry value is missing.
            Return StatusNotification.NotificationMinus1 IsNot Nothing OrElse
                StatusNotification.NotificationMinus2 IsNot Nothing OrElse
                StatusNotification.NotificationMinus3 IsNot Nothing OrElse
                StatusNotification.NotificationMinus5 IsNot Nothing OrElse
                StatusNotification.NotificationMinus15 IsNot Nothing OrElse
                StatusNotification.NotificationMinus30 IsNot Nothing
        End Get
    End Property

End Class

Public Class StatusNotification
    Public Property NotificationMinus30 As NotificationDismissal
    Public Property NotificationMinus15 As NotificationDismissal
    Public Property NotificationMinus5 As NotificationDismissal
    Public Property NotificationMinus3 As NotificationDismissal
    Public Property NotificationMinus2 As NotificationDismissal
    Public Property NotificationMinus1 As NotificationDismissal
    Public Property Addon As FenmelixAddon

    ''' <summary>
    ''' These values match the DayEnum members except Day0, and each one is the name of a registry
    ''' value under the add-on's Notifications key.
    ''' </summary>
    Dim days As List(Of Integer) = New List(Of Integer) From {1, 2, 3, 5, 15, 30}

    Public Sub New(addon As FenmelixAddon)
        Me.Addon = addon
        For Each day As Integer In days
            Dim valueString As String
            ' The key is opened, or created, once per day value. A missing value yields Nothing,
            ' which is passed to NotificationDismissal as is.
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(String.Format("{0}\Notifications", Addon.RegistryKey))
                valueString = key.GetValue(CStr(day))
            End Using
            Select Case day
                Case 1
                    NotificationMinus1 = New NotificationDismissal(valueString)
                Case 2
                    NotificationMinus2 = New NotificationDismissal(valueString)
                Case 3
                    NotificationMinus3 = New NotificationDismissal(valueString)
                Case 5
                    NotificationMinus5 = New NotificationDismissal(valueString)
                Case 15
                    NotificationMinus15 = New NotificationDismissal(valueString)
                Case 30
                    NotificationMinus30 = New NotificationDismissal(valueString)
            End Select
        Next
    End Sub

    Sub DeleteAll()
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(String.Format("{0}", Addon.RegistryKey))
        Try
            ' Removes every record for this add-on at once. An absent subkey throws and is
            ' swallowed.
            key.DeleteSubKey("Notifications", True)
        Catch ex As Exception
        End Try
        key.Close()
    End Sub

    Sub DeleteBelow(days As DayEnum)

        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(String.Format("{0}\Notifications", Addon.RegistryKey))

        ' Goes through every DayEnum value, 0 through 30. Example: DeleteBelow(Day5) removes the
        ' values named 0, 1, 2 and 3, and keeps 5, 15 and 30.
        For Each Day As Integer In [Enum].GetValues(GetType(DayEnum))
            If Day < days Then
                Try
                    key.DeleteValue(CStr(Day), True)
                Catch ex As Exception
                End Try
            End If
        Next
        key.Close()

    End Sub

    Sub RegisterDismissal(user As User, day As DayEnum)
        Dim dismissal As NotificationDismissal = New NotificationDismissal()
        dismissal.DismissedBy = user.UserLogOn
        dismissal.DismissedDate = Now
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(String.Format("{0}\Notifications", Addon.RegistryKey))
            ' The enum converts to its numeric string, so the record lands under the same name
            ' that the constructor reads and DeleteBelow removes.
            key.SetValue(day, dismissal.ToString)
        End Using
    End Sub

    ''' <summary>
    ''' All six dismissal slots must be non-Nothing, because each line calls ToString2 on one of
    ''' them.
    ''' </summary>
    Public ReadOnly Property ToString As String
        Get
            Dim res As New Text.StringBuilder
            res.AppendLine("30 days: " + NotificationMinus30.ToString2)
            res.AppendLine("15 days: " + NotificationMinus15.ToString2)
            res.AppendLine("5 days: " + NotificationMinus5.ToString2)
            res.AppendLine("3 days: " + NotificationMinus3.ToString2)
            res.AppendLine("2 days: " + NotificationMinus2.ToString2)
            res.AppendLine("1 days: " + NotificationMinus1.ToString2)
            Return res.ToString
        End Get
    End Property

    ''' <summary>
    ''' Each value equals its day count, which lets these values serve as registry value names and
    ''' be compared numerically in DeleteBelow. Day0 is the default band before one is chosen.
    ''' </summary>
    Public Enum DayEnum As Integer
        Day0 = 0
        Day1 = 1
        Day2 = 2
        Day3 = 3
        Day5 = 5
        Day15 = 15
        Day30 = 30
    End Enum

End Class
#End Region

End Namespace
