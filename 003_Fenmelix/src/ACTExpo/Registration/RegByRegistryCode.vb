' Checks a stored license code against the current add-on, Act! version and username, and returns
' a new RegistrationInfo. The only side effects are writes to the registration log.
' isRegByRegistry reports whether HKCU holds a code for the current user. GetRegistrationInfo
' checks the code's prefix, decrypts it, applies the purchase-version rules, refuses codes whose
' deactivated usernames are still active, and finally compares the registered username. The same
' check serves both registry and registration-file lookups; only the log prefix differs.
Namespace ACTExpo.Registration
Friend Class RegByRegistryCode

    ''' <summary>
    ''' CreateSubKey opens the key or creates it if it is missing. A missing value compares equal to
    ''' an empty string. Both an empty value and an exception give False, the first through VB's
    ''' default return value.
    ''' </summary>
    Shared Function isRegByRegistry(ByVal Addon As FenmelixAddon) As Boolean
        Try
            Dim UserRegSubKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Addon.RegistryKey & "\Registration")
            If UserRegSubKey.GetValue(Addon.Registration.Username) <> String.Empty Then
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Shared Function GetRegistrationInfo(ByVal Addon As FenmelixAddon, ByVal ACTAPPL As Act.UI.ActApplication, ByVal Username As String, ByVal RegCode As String, ByVal RegistrationFileLookup As Boolean) As RegistrationInfo
        ' TypedRegCode supplies the encrypted working part of the code that is decrypted below.
        Dim aRegCode As Forms.TypedRegCode = New Forms.TypedRegCode(Addon, RegCode)

        Debug.Print(aRegCode.AddonCode)
        Dim TextToLog As String = Nothing
        If RegistrationFileLookup = True Then
            TextToLog = "Registration File Lookup: "
        Else
            TextToLog = "Registry Lookup: "
        End If

        If RegCode = String.Empty Then
            Addon.Registration.Log.Write(TextToLog & "No Registry Code.")
            Return New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)
        End If

        If RegCode.Length < 3 Then
            Addon.Registration.Log.Write(TextToLog & "Invalid Registry Code.")
            Return New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)
        End If

        Dim AddonCode As String
        Dim CleanedNumber As String
        ' The extracted add-on code must be numeric and numerically equal to Addon.Code, so "007"
        ' matches a code of 7.
        AddonCode = Forms.TypedRegCode.ExtractAddonCode(RegCode)

        If Not IsNumeric(AddonCode) OrElse (CType(AddonCode, Double) <> Addon.Code) Then
            Addon.Registration.Log.Write(TextToLog & "Invalid Product Code in Reg Code.")
            Return New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)
        End If

        ' Builds its own crypto object from the registration's key and IV.
        Dim WorkingCrypto As RegistrationCrypto = New RegistrationCrypto(Addon.Registration.Crypto.Key, Addon.Registration.Crypto.IV, False)

        CleanedNumber = WorkingCrypto.DecryptString(aRegCode.WorkingLicenseNumber())
        If CleanedNumber Is Nothing Then
            Addon.Registration.Log.Write(TextToLog & "Invalid Decrypted Reg Code.")
            Return New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)
        End If

        ' WorkingNumber holds the bracket item, the purchase version. WorkingVersionNumber holds
        ' the brace item, the registered username.
        Dim WorkingNumber As String = RegNumberItems.GetVersionWhenPurchasedItem(CleanedNumber)
        Dim WorkingVersionNumber As String = RegNumberItems.GetRegisteredItem(CleanedNumber)

        Dim OtherUsersNumbers As String
        OtherUsersNumbers = AddonRegistration.GetOldUsernameStillActive(RegNumberItems.GetDeactivatedItems(CleanedNumber), ACTAPPL)


        Dim currentVersion As Integer = ACTFunctions.GetCurrentVersionOfACT(ACTAPPL)

        ' From Act! 18 on, a missing purchase version is outdated. A version of 18 is valid only
        ' up to Act! 20, and a version of 21 or higher must be at least the current version. For
        ' example, purchase "18" on current 21 is outdated, "21" on 22 is outdated, and "19" on 22
        ' passes these checks.
        If (currentVersion >= 18) Then
            If WorkingNumber = String.Empty Then
                Addon.Registration.Log.Write(TextToLog & "License is not valid for Act! v" & currentVersion)
                Return New RegistrationInfo(RegistrationInfo.RegistrationType.OutdatedVersion)
            ElseIf CType(WorkingNumber, Double) = 18 AndAlso (currentVersion < 18 OrElse currentVersion > 20) Then
                Addon.Registration.Log.Write(TextToLog & "License is valid for up to Act! v20")
                Return New RegistrationInfo(RegistrationInfo.RegistrationType.OutdatedVersion)
            ElseIf CType(WorkingNumber, Double) >= 21 AndAlso CType(WorkingNumber, Double) < currentVersion Then
                Addon.Registration.Log.Write(TextToLog & "License is valid for up to Act! v" & WorkingNumber)
                Return New RegistrationInfo(RegistrationInfo.RegistrationType.OutdatedVersion)
            End If
        End If

        ' Runs after the version rules, so an outdated code is reported as outdated even when an
        ' old username is still active.
        If Not OtherUsersNumbers Is Nothing Then
            Addon.Registration.Log.Write(TextToLog & "Old Username(s) still active: " & OtherUsersNumbers)
            Return New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered, OtherUsersNumbers)

        End If

        ' Comparison is lowercase and accent-stripped but not trimmed, unlike the trimmed
        ' comparison in AddonRegistration.InitializationAfterCodeEntry.
        If Windows.Windows.RemoveAccents(WorkingVersionNumber.ToLower) = Windows.Windows.RemoveAccents(Username.ToLower) Then
            Return New RegistrationInfo(RegistrationInfo.RegistrationType.RegisteredByCode)
        Else
            Addon.Registration.Log.Write(TextToLog & "Invalid Registry Code")
            Return New RegistrationInfo(RegistrationInfo.RegistrationType.NotRegistered)
        End If

    End Function

End Class
End Namespace
