' Decides whether the current Act! user may run the add-on and keeps the outcome as a
' RegistrationInfo in _Information. Two entry points fill that state. InitializationAfterLogon
' tries the registration sources in a fixed order and stops at the first that succeeds.
' InitializationAfterCodeEntry checks a typed license code and stores it in the per-user registry.
' One of them must run before IsCurrentUserRegistered, the authorization checks or the About
' windows are used, because the Information getter throws while _Information is Nothing. When the
' user is not registered, the trial lock's used days are compared with the add-on's trial days to
' decide whether evaluation access is allowed.
Imports System.IO

Namespace ACTExpo.Registration
Public Class AddonRegistration
    Private _sUsername As String
    ''' <summary>
    ''' Stays Nothing until an Initialization method runs. Every reader goes through the Information
    ''' property, which throws in that state.
    ''' </summary>
    Private _Information As RegistrationInfo
    Private _IsCurrentUserAuthorized As Boolean
    Private _sRegCode As String

    Private _ACTAPPL As Act.UI.ActApplication
    Private _Addon As FenmelixAddon

    Private _Log As Files.TraceLog

    ''' <summary>
    ''' Key and IV are passed unchanged to every RegistrationCrypto that the Crypto property builds.
    ''' </summary>
    Private _Key As Byte()
    Private _IV() As Byte
    Private _IsAccRegAllowed As Boolean

    ''' <summary>
    ''' Always enables ACC registration. The overload below lets the caller turn it off.
    ''' </summary>
    <Obsolete("Utiliser celui qui permet de spécifier si ACCReg is allowed")> _
        Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByRef Addon As FenmelixAddon, ByVal Key() As Byte, ByVal IV() As Byte)
        _ACTAPPL = ACTAPPL
        _Addon = Addon
        _Log = New Files.TraceLog(ACTAPPL, Addon, "RegistrationLog.txt", True)
        _Key = Key
        _IV = IV
        _IsAccRegAllowed = True
    End Sub

    Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByRef Addon As FenmelixAddon, ByVal Key() As Byte, ByVal IV() As Byte, ByVal isACCRegAllowed As Boolean)
        _ACTAPPL = ACTAPPL
        _Addon = Addon
        _Log = New Files.TraceLog(ACTAPPL, Addon, "RegistrationLog.txt", True)
        _Key = Key
        _IV = IV
        _IsAccRegAllowed = isACCRegAllowed
    End Sub

    Public Property Username() As String
        Get
            Return _sUsername
        End Get
        Set(ByVal Value As String)
            _sUsername = Value
        End Set
    End Property

    ''' <summary>
    ''' Both initializers read the logon name from Act! only when the username is empty, so clearing
    ''' it here makes the next initialization fetch it again.
    ''' </summary>
    Public Sub ResetUser()
        _sRegCode = Nothing
        _sUsername = Nothing
    End Sub

    Public Property RegCode() As String
        Get
            Return _sRegCode
        End Get
        Set(ByVal Value As String)
            _sRegCode = Value
        End Set
    End Property

    Public ReadOnly Property ACTAPPL() As Act.UI.ActApplication
        Get
            Return _ACTAPPL
        End Get

    End Property

    Public ReadOnly Property Addon() As FenmelixAddon
        Get
            Return _Addon
        End Get
    End Property

    Public ReadOnly Property Log() As Files.TraceLog
        Get
            Return _Log
        End Get
    End Property

    Public ReadOnly Property Crypto() As RegistrationCrypto
        Get
            ' Builds a new crypto object on every access, always from the same key and IV given to
            ' the constructor.
            Return New RegistrationCrypto(_Key, _IV, False)
        End Get
    End Property

    Public ReadOnly Property IsACCRegAllowed() As Boolean
        Get
            Return _IsAccRegAllowed
        End Get
    End Property

    ''' <summary>
    ''' Skips the first three characters of the stored code, decrypts the rest and returns the brace
    ''' item, which is the username the code was issued for. VB string comparison treats a Nothing
    ''' decryption result as empty, so Nothing is returned in either case.
    ''' </summary>
    Friend Function IssuedForUsername() As String
        Dim registeredTo As String = Nothing

        Dim CleanedNumber As String
        CleanedNumber = Crypto.DecryptString(_sRegCode.Substring(3))
        If CleanedNumber <> String.Empty Then
            registeredTo = RegNumberItems.GetRegisteredItem(CleanedNumber)
        End If

        Return registeredTo
    End Function

    ''' <summary>
    ''' Returns False only for early rejections, with errorMessage or a message box explaining why.
    ''' True means a decision was written to _Information, and that decision can still be
    ''' NotRegistered. For example, a username mismatch sets errorMessage and then reaches the final
    ''' Return True.
    ''' </summary>
    Friend Function InitializationAfterCodeEntry(ByVal typedRegCode As Forms.TypedRegCode, ByVal ACTAPPL As Act.UI.ActApplication, ByRef errorMessage As String) As Boolean

        'Dans cette methode, tous les exit function doivent etre True et les returns False seront transformés en msgbox dans 
        'l'algo appeler allors il faut toujours randir des truc clair.

        Dim sTempRegCode, sIssuedFor As String
        Dim CleanedNumber As String = ""

        Dim WorkingNumber As String = ""
        Dim OtherUsersNumbers As String = ""

        sIssuedFor = ""

        sTempRegCode = typedRegCode.TypedNumber
        ' The typed code replaces the stored code before any check runs, so a rejected code still
        ' remains in RegCode.
        _sRegCode = sTempRegCode

        ' VB compares Nothing equal to an empty string, so an unset username is also filled from
        ' the Act! logon, with every 'ø' replaced by 'o'.
        If _sUsername = String.Empty Then
            If Not _ACTAPPL Is Nothing Then
                Try
                    _sUsername = _ACTAPPL.ActFramework.CurrentUser.UserLogOn.Replace("ø", "o")
                Catch ex As Exception
                    Throw New Exception("Unable to get the currently logged user", ex)
                End Try
            Else : Throw New Exception("Invalid ACTAPP")
            End If
        End If

        If _sRegCode = String.Empty Then
            _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)
            Return False
        End If

        ' A code shorter than three characters cannot contain the add-on code prefix that
        ' TypedRegCode reads.
        If _sRegCode.Length < 3 Then
            _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)
            Return False
        End If

        If typedRegCode.AddonCode() <> _Addon.Code.ToString() Then
            _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)
            errorMessage = "This license number is for a different add-on!"
            Return False
        End If

        ' A Nothing result means decryption failed. That case skips to NotRegistered and returns
        ' True without any message.
        CleanedNumber = Crypto.DecryptString(typedRegCode.WorkingLicenseNumber())
        If Not CleanedNumber Is Nothing Then

            WorkingNumber = RegNumberItems.GetRegisteredItem(CleanedNumber)
            ' If any deactivated username listed in the code is still an active Act! user,
            ' registration is refused and that logon name is stored in the RegistrationInfo.
            OtherUsersNumbers = AddonRegistration.GetOldUsernameStillActive(RegNumberItems.GetDeactivatedItems(CleanedNumber), Me.ACTAPPL)

            If Not OtherUsersNumbers Is Nothing Then
                _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered, OtherUsersNumbers)

                Return True
            End If

            If WorkingNumber <> String.Empty Then
                ' Both names are lowercased, stripped of accents and trimmed before comparison, so
                ' "José " matches "jose".
                Dim tempString1 As String = Trim(Windows.Windows.RemoveAccents(WorkingNumber.ToLower))
                Dim tempString2 As String = Trim(Windows.Windows.RemoveAccents(_sUsername.ToLower))
                If tempString1 = tempString2 Then

                    Dim currentVersion As Integer = ACTFunctions.GetCurrentVersionOfACT(ACTAPPL)
                    Dim versionWhenPurchased As String = RegNumberItems.GetVersionWhenPurchasedItem(CleanedNumber)

                    ' For Act! 18 to 20, a code without a purchase version is outdated, and a code
                    ' is accepted for its purchase version plus two. With current 20, purchase
                    ' "18" passes because 20 > 20 is false, while "17" fails because 20 > 19. From
                    ' 21 on, the purchase version must equal the current version exactly, so 22
                    ' against "21" is outdated. Below 18 there is no version check.
                    If (currentVersion >= 18) AndAlso (currentVersion <= 20) Then
                        If versionWhenPurchased = String.Empty Then
                            'No version on the number, assume it's a v.18 or newer reg code. It will expire with v.21 of Act! 
                            _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.OutdatedVersion)
                            Return True
                        Else
                            If currentVersion > (CType(versionWhenPurchased, Double) + 2) Then
                                'A registration code works with the current version of Act and the two previous versions. 
                                _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.OutdatedVersion)
                                Return True
                            End If
                        End If

                    ElseIf currentVersion >= 21 Then
                        If currentVersion <> CType(versionWhenPurchased, Double) Then
                            'Even if it should, just in case that when v. 22+Act encounter a v.21 ACC by version
                            _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.OutdatedVersion)
                            Return True
                        End If
                    End If


                    _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.RegisteredByCode)
                    Try
                        ' Stores the code under HKCU at the add-on's key plus "\Registration", in
                        ' a value named by the username. RegByRegistryCode.isRegByRegistry reads
                        ' this same value.
                        Dim UserRegSubKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(_Addon.RegistryKey & "\Registration")
                        UserRegSubKey.SetValue(_sUsername, _sRegCode)
                    Catch ex As Exception
                        Throw New Exception("Unable to access the local registry to write the license number of the add-on", ex)
                    End Try

                    Return True
                Else
                    _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)
                    errorMessage = String.Format("{0}{1} Your current username is '{2}'{3}The license was issued for username '{4}'", vbNewLine, vbNewLine, tempString2, vbNewLine, tempString1)

                End If
            Else
                ' The decrypted text has no brace item. This is the only rejection that shows its
                ' own message box instead of setting errorMessage.
                MessageBox.Show("An Error occurred. Please make sure the license number is correct. If you copied it from an e-mail message, Try copying it again.", Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

        Else
            _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Tries ACC, then the serial-number file, site license, server name, registration file and
    ''' subscription. The first source that succeeds sets _Information and exits. Any path that
    ''' falls through ends as NotRegistered.
    ''' </summary>
    Public Sub InitializationAfterLogon()

        If _sUsername = String.Empty Then
            If Not Me.ACTAPPL Is Nothing Then
                Try
                    _sUsername = Me.ACTAPPL.ActFramework.CurrentUser.UserLogOn.Replace("ø", "o")
                Catch ex As Exception
                    Throw New Exception("Unable To Get the currently logged user", ex)
                End Try
            Else : Throw New Exception("Invalid ACTAPP")
            End If
        End If

        ' ACC registration is consulted only when the constructor allowed it.
        If _IsAccRegAllowed Then
            If ACCRegistration.isRegByACC Then
                If ACCRegistration.isRegistered(_ACTAPPL, New ACC) Then
                    Log.Write("By ACC Pack.")
                    _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.RegisteredByACC)
                    Exit Sub
                End If
            End If
        End If
        If _IsAccRegAllowed Then
            If ACCRegistration.isRegByACC Then
                If ACCRegistration.isRegistered(_ACTAPPL, New ACC) Then
                    Log.Write("By ACC Pack.")
                    _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.RegisteredByACC)
                    Exit Sub
                End If
            End If
        End If
        ' The presence of Serial.dat selects this path. Registered then checks its contents
        ' against the Act! serial number and user count.
        If RegBySerialNumber.isRegBySerial(_Addon) Then
            If RegBySerialNumber.Registered(Me) Then
                Log.Write("By serial number.")
                _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.RegisteredBySerial)
                Exit Sub
            Else
                Log.Write("Not by serial number.")
            End If
        End If
        If RegBySiteLicense.isRegBySiteLicense(_Addon) Then
            Dim mySiteLicense As SiteLicense
            mySiteLicense = RegBySiteLicense.SiteLicense(_Addon)
            If mySiteLicense.IsValid Then
                _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.RegisteredBySite)
                Exit Sub
            End If
        End If
        If RegByServerName.isRegByServer(_Addon) Then
            If RegByServerName.Registered(Me) Then
                Log.Write("By site license.")
                _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.RegisteredByServerName)
                Exit Sub
            Else
                Log.Write("Not by site license.")
            End If
        End If
        If RegByRegistrationFile.isRegByFile(_Addon) Then

            ' Any non-Nothing result counts as registered by license file, whatever Type the
            ' returned info carries.
            Dim regInfoByFile As RegistrationInfo = RegByRegistrationFile.GetRegistrationInfo(_Addon, _ACTAPPL, _sUsername, _sRegCode)

            If Not regInfoByFile Is Nothing Then
                Log.Write("By registration file.")
                _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.RegisteredByLicenseFile)
                Exit Sub
            Else
                Log.Write("Not by registration file.")
            End If
        End If

        ' Information is first set to NotRegistered. A subscription is fetched only when a locally
        ' stored account number exists, and the result is kept on Addon.Subscription for later
        ' status displays.
        If Addon.IsLicenseBySubscription Then
            Me.Information = New RegistrationInfo(Registration.RegistrationInfo.RegistrationType.NotRegistered)
            If Addon.LocallyStoredAccountInfo.AccountNumber <> String.Empty Then
                Dim logonError As String = Nothing

                Addon.Subscription = SubscriptionManager.GetSubscription(Addon.LocallyStoredAccountInfo.AccountNumber, Addon.Code, _
                                                                         Me.Username, New SerialNumber(Addon), logonError)

                If Not Addon.Subscription Is Nothing Then
                    If Addon.Subscription.HasExpired Then
                        Me.Information = New RegistrationInfo(RegistrationInfo.RegistrationType.SubscriptionIsExpired)
                    Else
                        Me.Information = New RegistrationInfo(RegistrationInfo.RegistrationType.SubscriptionIsCurrent)
                        Exit Sub
                    End If
                End If
            End If
        End If

        _Information = New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)

    End Sub

    ''' <summary>
    ''' Retourne vrai si l'utilisateur actif est activé (Il est donc enregistré) et que la version de l'addon est bonne
    ''' Si vrai, au moins un logon a été fait avec un user licencié pour que _Information soit différent de nothing
    ''' </summary>
    ''' <remarks>Le champ information Phone est utilisé pour déterminer si c'est une évaluation
    ''' donc une 100% des subscription addons sont marqué comme RegistrationInfo.RegistrationType.SubscriptionIsExpired et 
    ''' Il faut utiliser la propriété _Suscribtion du Addon pour determiner si elle est encore vlable ou pas 
    ''' Et pour tout ce qui n'est pas subscription, c'est le retour a 0 jour du lock qui donne une evaluation possible
    ''' </remarks>
    Public ReadOnly Property IsCurrentUserRegistered() As Boolean
        Get
            ' Every registration type except these three counts as registered.
            Return Not ((Me.Information.Type = RegistrationInfo.RegistrationType.NotRegistered) OrElse
                        (Me.Information.Type = RegistrationInfo.RegistrationType.OutdatedVersion) OrElse
                        (Me.Information.Type = RegistrationInfo.RegistrationType.SubscriptionIsExpired))
        End Get
    End Property

    ''' <summary>
    ''' Retourne Vrai si l'utilisateur est Enregistré ou si l'utilisateur peut faire une évaluation
    ''' </summary>
    Public Function IsCurrentUserAuthorized() As Boolean
        If IsCurrentUserRegistered Then
            Return True
        End If

        Dim Lock As Lock
        ' If the trial lock cannot be created, access is refused rather than the exception being
        ' passed on.
        Try
            Lock = New Lock(_Addon)
        Catch ex As Exception : Return False
        End Try

        ' Zero days left still allows access. For example, with 30 trial days and 30 used,
        ' DaysLeft is 0 and access is granted, but with 31 used it is -1 and access is refused.
        Dim DaysLeft As Integer = _Addon.TrialDays - Lock.UsedDays

        If DaysLeft < 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function HasUserClearedAccess() As Boolean
        ' A handle of 0 skips the Act! window adjustment before any dialog.
        Return Me.HasUserClearedAccess(0)
    End Function

    Public Function HasUserClearedAccess(ACTHandle As Integer) As Boolean
        Dim bAccessAuthorizable As Boolean
        Dim mySubscriptionStatus As SubscriptionStatus = Nothing

        If Addon.IsLicenseBySubscription Then
            ' The status object is built up front so both the status display and the
            ' expired-subscription form can receive it.
            mySubscriptionStatus = New SubscriptionStatus(Addon)
        End If

        ' Direct access requires a registered user and a True result from the add-on's default
        ' member for ACTAPPL. When that member is False, the else branch shows the version message
        ' instead.
        If Me.IsCurrentUserRegistered AndAlso _Addon(ACTAPPL) Then
            If _Addon.IsLicenseBySubscription Then
                SubscriptionManager.DisplaySubscriptionStatusIfNecessary(ACTAPPL, Addon, mySubscriptionStatus, Log)
            End If
            bAccessAuthorizable = True
        ElseIf _Addon(_ACTAPPL) Then


            ' Users listed in UsersToSkip.txt are refused silently, without any trial or
            ' subscription dialog.
            If IsCurrentUserToBeIgnored() Then
                Return False
            End If

            ' Takes the Act! window out of topmost mode before a modal form is shown.
            If ACTHandle > 0 Then
                Windows.Windows.SetACTWindowNotTopMost(ACTHandle)
            End If

            Dim myForm As System.Windows.Forms.Form = Nothing

            If _Addon.IsLicenseBySubscription Then
                ' A subscription entered since logon grants access without showing a form.
                If SubscriptionManager.CheckIfSubscriptionHasBeenEnteredSinceLogon(Addon) Then
                    Return True
                End If

                If _Addon.Registration.Information.Type = RegistrationInfo.RegistrationType.SubscriptionIsExpired Then
                    myForm = New Forms.FormSubscriptionStatus(ACTAPPL, Addon, mySubscriptionStatus, StatusNotification.DayEnum.Day0, Log)
                Else
                    myForm = New FormTrialSubscription(ACTAPPL, Addon, Log)
                End If

            Else
                myForm = New Forms.FormTrial(ACTAPPL, Addon, Log)
            End If

            If Not myForm Is Nothing Then
                ' Yes grants access directly. OK re-reads the registration because the form may
                ' have registered the user. Any other result refuses access.
                Select Case myForm.ShowDialog()
                    Case DialogResult.Yes
                        bAccessAuthorizable = True

                    Case DialogResult.OK
                        bAccessAuthorizable = Me.IsCurrentUserRegistered
                    Case Else
                        bAccessAuthorizable = False
                End Select
            End If
        Else

            ' The major version shown is the part of the schema version before its first dot, so
            ' "20.1" gives "v.20 (20.1)". The add-on's version name has "ACT" replaced by "Act! "
            ' and underscores replaced by spaces.
            Dim ACTDBVersion As String = Me.ACTAPPL.ActFramework.ActDatabase.SchemaVersion
            Dim ACTAddonVersion As String = Me.Addon.VersionofAct.ToString.Replace("ACT", "Act! ").Replace("_", " ")
            MessageBox.Show(String.Format("This add-on is designed to work with {0}. We detected that your database version is v.{1} ({2}). Please go To http://www.addon-vendor.example/download to download the corresponding version of {3}.", ACTAddonVersion, ACTDBVersion.Substring(0, ACTDBVersion.IndexOf(".")), ACTDBVersion, Me.Addon.Name))
        End If

        Return bAccessAuthorizable
    End Function

    ''' <summary>
    ''' Reads UsersToSkip.txt from the data folder line by line and looks for an exact,
    ''' case-sensitive match with the username. When the file exists but has no match, the function
    ''' ends without a Return and VB gives False.
    ''' </summary>
    Private Function IsCurrentUserToBeIgnored() As Boolean

        Dim tempFile As FileInfo = New FileInfo(_Addon.DataFolder & "\UsersToSkip.txt")
        If tempFile.Exists Then
            Dim sTemp As String
            Dim bFound As Boolean = False
            Dim sr As StreamReader = New StreamReader(tempFile.FullName, System.Text.Encoding.Default)
            sTemp = sr.ReadLine()

            While Not (sTemp Is Nothing)
                If sTemp = _sUsername Then

                    bFound = True
                    Exit While

                End If
                sTemp = sr.ReadLine()
            End While

            sr.Close()
            If bFound Then

                Return True

            Else


            End If

        Else

            Return False

        End If

    End Function

    Public Property Information() As RegistrationInfo
        Get
            If _Information Is Nothing Then
                Throw New Exception("The Registration object has not been initialized")
            End If
            Return _Information
        End Get
        Set(ByVal Value As RegistrationInfo)
            _Information = Value
        End Set
    End Property

    ''' <summary>
    ''' Site-license or serial registrations and non-subscription add-ons get the registration About
    ''' form. Otherwise a subscription add-on gets the subscription About form.
    ''' </summary>
    Public Sub ShowAboutWindow()



        If Me.IsCurrentUserRegistered AndAlso (RegBySiteLicense.isRegBySiteLicense(Addon) OrElse RegBySerialNumber.isRegBySerial(Addon)) Then
            Dim aboutreg As New Forms.FormAboutReg(_ACTAPPL, _Addon, _Log)
            aboutreg.ShowDialog()
        ElseIf _Addon.IsLicenseBySubscription Then
            Dim AboutSubscriptionForm As Forms.FormAboutSubscription = New Forms.FormAboutSubscription(ACTAPPL, Addon, Log)
            AboutSubscriptionForm.ShowDialog()
        Else
            Dim aboutreg As New Forms.FormAboutReg(_ACTAPPL, _Addon, _Log)
            aboutreg.ShowDialog()
        End If


    End Sub

    ''' <summary>
    ''' The registration state is computed, but the form is always the registration About form shown
    ''' under the alternate name.
    ''' </summary>
    Public Sub ShowAboutWindow(alternateAddonName As String)
        Dim IsRegistered As Boolean

        If Me.IsCurrentUserRegistered Then
            IsRegistered = True
        End If

        Dim aboutreg As New Forms.FormAboutReg(alternateAddonName, _ACTAPPL, _Addon, _Log)
        Dim result As DialogResult = aboutreg.ShowDialog()

        If result = DialogResult.OK Then
        End If

    End Sub


    ''' <summary>
    ''' Returns OK and shows the expiry date when the user is registered after the details form
    ''' closes with OK. Otherwise it shows the day-0 status form and returns Cancel. If the details
    ''' form is not closed with OK, nothing is assigned, so VB returns DialogResult.None.
    ''' </summary>
    Public Shared Function ShowFormSubscriptionDetails(addon As FenmelixAddon, username As String, Actappl As Act.UI.ActApplication, log As Files.TraceLog) As DialogResult
        Dim DetailForm As New Forms.FormSubscriptionDetails(addon, username)

        If DetailForm.ShowDialog = DialogResult.OK Then
            If addon.Registration.IsCurrentUserRegistered Then
                MessageBox.Show(String.Format("Your add-on is properly licensed until {0}.", addon.Subscription.ValidUntil.ToShortDateString), addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ShowFormSubscriptionDetails = DialogResult.OK
            Else
                Dim formSubscriptionStatus As Forms.FormSubscriptionStatus = New Forms.FormSubscriptionStatus(Actappl, addon, New SubscriptionStatus(addon), StatusNotification.DayEnum.Day0, log)
                formSubscriptionStatus.ShowDialog()
                ShowFormSubscriptionDetails = DialogResult.Cancel
            End If
        Else
        End If

    End Function


    ''' <summary>
    ''' Renvoi Vrai si le Compte ou l'evalutation est autorisé, si c'est Un Evaluation, DaysLeft = nombre de jours restant
    ''' S'il y a erreur daysleft = 0 et le message d'erreur est écrit dans la variable errMessage
    ''' </summary>
    Friend Function IsAddonCurrentlyAuthorized(ByRef DaysLeft As Integer, ByRef errMessage As String) As Boolean
        ' DaysLeft is written only on the trial path. A registered user or a lock failure leaves
        ' it as the caller passed it, and a lock failure returns the exception message in
        ' errMessage.
        If IsCurrentUserRegistered Then
            Return True
        Else
            Dim lock As Lock
            Try
                lock = New Lock(_Addon)
            Catch ex As Exception
                errMessage = ex.Message
                Return False
            End Try

            ' Same rule as IsCurrentUserAuthorized: 0 days left is still authorized.
            DaysLeft = _Addon.TrialDays - lock.UsedDays

            If DaysLeft < 0 Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' GetDeactivatedItems has already lowercased NameList, so each active user's logon is
    ''' lowercased before lookup. The first match is returned with its original case, and Nothing
    ''' means no deactivated name is still active.
    ''' </summary>
    Friend Shared Function GetOldUsernameStillActive(ByVal NameList As List(Of String), ACTAPPL As Act.UI.ActApplication) As String
        If NameList Is Nothing Then
            Return Nothing
        End If

        Dim users() As Act.Framework.Users.User
        users = ACTAPPL.ActFramework.Users.ActiveUsers

        For Each item As Act.Framework.Users.User In users
            If NameList.Contains(item.UserLogOn.ToLower) Then
                Return item.UserLogOn
            End If
        Next
        Return Nothing
    End Function

End Class
End Namespace
