' Stores add-on settings as string values under one registry subkey, in either the current user's
' hive or the local machine's hive. ApplicationSettings holds the subkey path and reads, writes
' and deletes values named by RegistrySetting objects. Each typed RegistrySetting subclass
' supplies a default that is returned when no value is stored. The many Location aliases all
' reduce to the two hives. Reads can target one hive, or search the current user's hive first and
' then the machine's, reporting where the value came from. LastCheck keeps the result of a
' subscription check as caret-delimited text and decides when a new check is due; SerialNumber
' captures the licence serial and its seat count.
Imports Act.Backend
Imports Act.Framework
Imports Act.UI
Imports Act.UI.ExtendedEventArgs

Namespace ACTExpo
   Public Class ApplicationSettings

      ' For levels of administration

      Public Enum Location
         ' Machine and All Users (HKLM, installing user inaccessible)
         LocalMachine = 0
         ' Current User
         CurrentUser = 1
         ' The names other parts give them; a part's settings of a database are kept for the current user.
         ForAllUsersOfThisComputer = LocalMachine
         ''' <summary>
         ''' Every alias equals 0 or 1, so each Select Case below on LocalMachine or CurrentUser
         ''' treats an alias as one of those two hives.
         ''' </summary>
         ForCurrentUserOnly = CurrentUser
         User = CurrentUser
         Database = CurrentUser
         All = LocalMachine
         Registry = CurrentUser
         Server = CurrentUser
         Just_Me = CurrentUser
         File = CurrentUser
         ActOptions = CurrentUser
         [Private] = CurrentUser
         C1WinACT = CurrentUser
         All_Users = LocalMachine
         AllUsers = LocalMachine
         CurrentMachine = LocalMachine
         Current_User = CurrentUser
         TEAM = CurrentUser
         [Global] = CurrentUser
         UserSetting = CurrentUser
         ThisUserOnThisMachine = CurrentUser
         ' The Favorites add-on's names: its options (LocalComputer) are those its windows read (User, Classic).
         LocalComputer = CurrentUser
         Classic = CurrentUser
         [Shared] = CurrentUser
         ' The Interactive Advanced Queries add-on's name for the machine's settings.
         LOCAL_MACHINE = LocalMachine
         ' The PDF Forms add-on's names: its windows' sizes and columns (SettingsFile), and a location not yet found (Unknown).
         SettingsFile = CurrentUser
         Unknown = CurrentUser
         ' The Excel Quote-Invoice Maker add-on's name: the user's settings (the server's are not rebuilt).
         UserAndServer = CurrentUser
         ' The MailChimp II add-on's names: its windows' settings of the database (AddOnDB), its data folder (RecordBased).
         AddOnDB = CurrentUser
         RecordBased = CurrentUser
         ' The Automatic Web Forms II add-on's names: its user's settings (HKCU, Roaming), read where they were written
         ' (Either), and its connection sizes, which its memory options window keeps for the user (COMPUTERSCOPE).
         HKCU = CurrentUser
         Roaming = CurrentUser
         Either = CurrentUser
         COMPUTERSCOPE = CurrentUser
         ' The Automatic Web Forms add-on's names: the user's settings (UserSettings, UserApp, Local) and the machine's (Machine).
         UserSettings = CurrentUser
         UserApp = CurrentUser
         Local = CurrentUser
         Machine = LocalMachine
      End Enum

      ''' <summary>
      ''' Typed wrapper that selects the string overloads of GetSetting and SetSetting; its
      ''' DefaultValue is what a read returns when the registry holds no value.
      ''' </summary>
      Public Class StringSetting : Inherits RegistrySetting

         Public Sub New(Name As String, DefaultValue As String)
            MyBase.New(Name, DefaultValue)
         End Sub

         ''' <summary>
         ''' Overloads hides the Object property only when accessed through a StringSetting; the
         ''' private helpers take a RegistrySetting and so see the base property, which reads and
         ''' writes the same field.
         ''' </summary>
         Public Overloads Property DefaultValue As String
            Get
               Return CType(MyBase.DefaultValue, String)
            End Get
            Set(value As String)
               MyBase.DefaultValue = value
            End Set
         End Property

      End Class

      ''' <summary>
      ''' Boolean values are written as "1" or "0" and come back as those strings, which VB's
      ''' string-to-Boolean conversion in the Boolean overloads turns into True and False; a default
      ''' of True comes back as "True" and converts the same way.
      ''' </summary>
      Public Class BooleanSetting : Inherits RegistrySetting

         Public Sub New(Name As String, DefaultValue As Boolean)
            MyBase.New(Name, DefaultValue)
         End Sub

         Public Overloads Property DefaultValue As Boolean
            Get
               Return CType(MyBase.DefaultValue, Boolean)
            End Get
            Set(value As Boolean)
               MyBase.DefaultValue = value
            End Set
         End Property

      End Class

      ''' <summary>
      ''' Subkey path relative to a hive root; the same path is opened under HKEY_CURRENT_USER or
      ''' HKEY_LOCAL_MACHINE depending on the location.
      ''' </summary>
      Private _RegistryKey As String

      ''' <remarks>Use registry key relative to the user's root (e.g. HKLM))</remarks>
      Public Sub New(RegistryKey As String)
         _RegistryKey = RegistryKey
      End Sub

      ''' <summary>
      ''' Shows a modal error that names the hive and the add-on's RegistryKey, titled with the
      ''' add-on's Name; because every alias is 0 or 1, one of the two cases matches for any named
      ''' location.
      ''' </summary>
      Public Shared Sub ShowUnableToAccessErrorMessage(loc As Location, Addon As FenmelixAddon)
         Select Case loc
            Case Location.LocalMachine
               MessageBox.Show(String.Concat("Unable to save to the Local Machine's registry. See your network administrator.", _
                  vbCrLf, vbCrLf, "Access required to: ", Addon.RegistryKey), Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Case Location.CurrentUser
               MessageBox.Show(String.Concat("Unable to save to the Current User's registry. See your network administrator.", _
                  vbCrLf, vbCrLf, "Access required to: ", Addon.RegistryKey), Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
         End Select
      End Sub

      ''' <summary>
      ''' Words the failure as access rather than saving, and appends the caller's text after a
      ''' blank line.
      ''' </summary>
      Public Shared Sub ShowUnableToAccessErrorMessage(loc As Location, Addon As FenmelixAddon, SpecialMessage As String)
         Select Case loc
            Case Location.LocalMachine
               MessageBox.Show(String.Concat("Unable to access to the Local Machine's registry. See your network administrator.", _
                  vbCrLf, vbCrLf, "Specific access required to: ", Addon.RegistryKey, vbCrLf, vbCrLf, SpecialMessage), Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Case Location.CurrentUser
               MessageBox.Show(String.Concat("Unable to access to the Current User's registry. See your network administrator.", _
                  vbCrLf, vbCrLf, "Specific access required to: ", Addon.RegistryKey, vbCrLf, vbCrLf, SpecialMessage), Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
         End Select
      End Sub

      <Obsolete("Use GetSettingFromAllLocations or the overload that specifies the location")> _
      Public Function GetSetting(ApplicationSetting As StringSetting) As String
         ' Reads only the current user's hive, so values stored for the machine are not seen.
         Return GetRegSetting(ApplicationSetting, Location.CurrentUser)
      End Function

      Public Function GetSettingFromAllLocations(ApplicationSetting As StringSetting, ByRef from As Location) As String
         ' Every return path of the helper sets From, so on return it names the hive the value
         ' came from; its incoming value is not read.
         Return GetRegSettingFromAllLocation(ApplicationSetting, from)
      End Function

      Public Function GetSettingFromAllLocations(ApplicationSetting As StringSetting) As String
         ' Passing an enum constant ByRef hands over a temporary copy, so the location found is
         ' discarded.
         Return GetRegSettingFromAllLocation(ApplicationSetting, Location.LocalMachine)
      End Function

      Public Function GetSetting(ApplicationSetting As StringSetting, Location As Location) As String
         Return GetRegSetting(ApplicationSetting, Location)
      End Function

      <Obsolete("Use GetSettingFromAllLocations or the overload that specifies the location")> _
      Public Function GetSetting(ApplicationSetting As BooleanSetting) As Boolean
         ' The string result converts implicitly to Boolean, so "1" gives True and "0" gives
         ' False.
         Return GetRegSetting(ApplicationSetting, Location.CurrentUser)
      End Function

      Public Function GetSettingFromAllLocations(ApplicationSetting As BooleanSetting, ByRef From As Location) As Boolean
         Return GetRegSettingFromAllLocation(ApplicationSetting, From)
      End Function

      Public Function GetSettingFromAllLocations(ApplicationSetting As BooleanSetting) As Boolean
         Return GetRegSettingFromAllLocation(ApplicationSetting, Location.LocalMachine)
      End Function

      Public Function GetSetting(ApplicationSetting As BooleanSetting, Location As Location) As Boolean
         Return GetRegSetting(ApplicationSetting, Location)
      End Function

      <Obsolete("Use the overload that specifies the location")> _
      Public Sub SetSetting(ApplicationSetting As StringSetting, Value As String)
         ' Writes to the current user's hive and drops the success flag.
         SetRegSetting(ApplicationSetting, Value, Location.CurrentUser)
      End Sub

      ''' <summary>
      ''' Returns False when the subkey could not be created or opened for writing in the chosen
      ''' hive.
      ''' </summary>
      Public Function SetSetting(ApplicationSetting As StringSetting, Value As String, Location As Location) As Boolean
         Return SetRegSetting(ApplicationSetting, Value, Location)
      End Function

      <Obsolete("Use the overload that specifies the location")> _
      Public Sub SetSetting(ApplicationSetting As BooleanSetting, Value As Boolean)
         SetRegSetting(ApplicationSetting, Value, Location.CurrentUser)
      End Sub

      Public Function SetSetting(ApplicationSetting As BooleanSetting, Value As Boolean, Location As Location) As Boolean
         Return SetRegSetting(ApplicationSetting, Value, Location)
      End Function

      <Obsolete("Use DeleteSettingsFromAllLocations or the overload that specifies the location")> _
      Public Sub DeleteSetting(Pref As RegistrySetting)
         ' Clears the value from both hives, user first; both results are ignored.
         DeleteSetting(Pref, Location.CurrentUser)
         DeleteSetting(Pref, Location.LocalMachine)
      End Sub

      Public Sub DeleteSettingsFromAllLocations(Pref As RegistrySetting)
         DeleteSetting(Pref, Location.CurrentUser)
         DeleteSetting(Pref, Location.LocalMachine)
      End Sub

      ''' <summary>
      ''' CreateSubKey opens the key writable and creates it when it is missing, so a deletion can
      ''' leave an empty key behind. Any exception from that call, such as denied access, leaves
      ''' regkey Nothing, and the method returns False.
      ''' </summary>
      Public Function DeleteSetting(Pref As RegistrySetting, Location As Location) As Boolean
         Dim regkey As Microsoft.Win32.RegistryKey = Nothing

         Select Case Location
            Case Location.CurrentUser
               Try
                  regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(_RegistryKey)
               Catch ex As Exception

               End Try

            Case Location.LocalMachine
               Try
                  regkey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(_RegistryKey)
               Catch ex As Exception

               End Try

         End Select

         If Not regkey Is Nothing Then
            ' With throwOnMissingValue set to False an absent value is a no-op, so True means only
            ' that the key opened, not that a value existed.
            regkey.DeleteValue(Pref.Name, False)
            regkey.Close()
            Return True
         Else
            Return False
         End If

      End Function

      ''' <summary>
      ''' Searches the current user's hive first so a per-user value overrides the machine's, then
      ''' the machine's hive, and finally the default.
      ''' </summary>
      Private Function GetRegSettingFromAllLocation(Pref As RegistrySetting, ByRef From As Location) As String
         Dim strResult As String = Nothing
         If Not Pref Is Nothing Then
            Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
            Try
               Regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(_RegistryKey, False)
               ' When the key is missing, OpenSubKey returns Nothing and GetValue throws; the
               ' catch leaves strResult Nothing, which VB's string comparison treats as equal to
               ' an empty string, so the search moves on to the machine hive.
               strResult = CStr(Regkey.GetValue(Pref.Name, ""))
            Catch ex As Exception
            End Try

            ' An empty stored value counts as absent, so a user cannot override a machine value
            ' with an empty string.
            If strResult <> String.Empty Then
               From = Location.CurrentUser
               Return strResult
            End If

            Try
               Regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(_RegistryKey, False)
               If Regkey IsNot Nothing Then
                  strResult = CStr(Regkey.GetValue(Pref.Name, ""))
                  If strResult <> String.Empty Then
                     From = Location.LocalMachine
                     Return strResult
                  End If
               End If
            Catch ex As Exception
            End Try

            ' Neither hive gave a non-empty value; for example, a BooleanSetting defaulting to
            ' False yields "False" here.
            strResult = CStr(Pref.DefaultValue)
         End If

         ' Reached with the default, or with Nothing when Pref is Nothing; in both cases the value
         ' is reported as coming from LocalMachine.
         From = Location.LocalMachine
         Return strResult
      End Function

      ''' <summary>
      ''' Reads one hive only, with no fallback to the other; the default covers a missing key, a
      ''' failed open or a missing value.
      ''' </summary>
      Private Function GetRegSetting(Pref As RegistrySetting, Location As Location) As String
         Dim strResult As String = Nothing
         If Not Pref Is Nothing Then

            strResult = CStr(Pref.DefaultValue)

            Dim Regkey As Microsoft.Win32.RegistryKey = Nothing

            Select Case Location
               Case Location.CurrentUser
                  Try
                     Regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(_RegistryKey, False)
                  Catch ex As Exception
                  End Try

               Case Location.LocalMachine
                  Try
                     Regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(_RegistryKey, False)
                  Catch ex As Exception
                  End Try

            End Select


            If Not Regkey Is Nothing Then
               ' GetValue returns the default only when the value name is absent; unlike the
               ' search above, an empty stored string is returned as is.
               strResult = CStr(Regkey.GetValue(Pref.Name, Pref.DefaultValue))
            Else
               strResult = CStr(Pref.DefaultValue)
            End If
         End If

         Return strResult
      End Function

      ''' <summary>
      ''' Every value is passed to SetValue as a String, so it is stored as text and reads always
      ''' convert from text.
      ''' </summary>
      Private Function SetRegSetting(Pref As RegistrySetting, Value As Object, Location As Location) As Boolean

         Dim regkey As Microsoft.Win32.RegistryKey = Nothing
         Select Case Location
            Case Location.CurrentUser
               Try
                  regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(_RegistryKey)
               Catch ex As Exception

               End Try

            Case Location.LocalMachine
               Try
                  regkey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(_RegistryKey)
               Catch ex As Exception

               End Try

         End Select

         ' Returns False only when no key could be obtained; exceptions from SetValue itself
         ' propagate to the caller.
         If Not regkey Is Nothing Then
            If Not Value Is Nothing Then
               If TypeOf Pref Is BooleanSetting Then
                  ' Value is typed Object, so this comparison is late-bound; a Boolean True writes
                  ' "1".
                  If Value = True Then
                     regkey.SetValue(Pref.Name, "1")
                  ElseIf Value = False Then
                     regkey.SetValue(Pref.Name, "0")
                  End If
               Else
                  regkey.SetValue(Pref.Name, Value.ToString())
               End If
            Else
               ' A Nothing value writes the type's empty form: "0" for Boolean settings and an
               ' empty string otherwise. For a user-hive string, that empty value makes
               ' GetSettingFromAllLocations fall through to the machine value.
               If TypeOf Pref Is BooleanSetting Then
                  regkey.SetValue(Pref.Name, "0")
               Else
                  regkey.SetValue(Pref.Name, "")
               End If

            End If

            regkey.Close()
            Return True
         Else
            Return False
         End If

      End Function

   End Class

   ''' <summary>
   ''' Name is the registry value name, and DefaultValue is held as Object so one base type serves
   ''' both typed subclasses.
   ''' </summary>
   Public MustInherit Class RegistrySetting
      Private _Name As String
      Private _defaultValue As Object

      ' The constructor. The parameters are the name of the setting and a default value
      Public Sub New(Name As String, DefaultValue As Object)
         _Name = Name
         _defaultValue = DefaultValue
      End Sub

      ' Get or set the Name of the setting.
      Public Property Name() As String
         Get
            Return _Name
         End Get
         Set(value As String)
            _Name = value
         End Set
      End Property

      ' Get or set the setting's default value.
      Public Property DefaultValue() As Object
         Get
            Return _defaultValue
         End Get
         Set(value As Object)
            _defaultValue = value
         End Set
      End Property
   End Class

   ''' <summary>
   ''' Record of the last subscription check, saved as text and read back to decide whether to check
   ''' again.
   ''' </summary>
   Public Class LastCheck
      Public Property Username As String
      Public Property LastCheckDate As Date?
      Public Property LastValidUntil As Date?

      Public Sub New()
      End Sub

      ''' <summary>
      ''' Stamps the check with the current local time and copies the user and expiry date from the
      ''' subscription.
      ''' </summary>
      Public Sub New(subscription As ExpoSubscription.AddonSubscription)
         Me.Username = subscription.Username
         Me.LastValidUntil = subscription.ValidUntil
         Me.LastCheckDate = Now
      End Sub

      ''' <summary>
      ''' Parses the "checkdate^validuntil^username" text produced by ToString. Each field is parsed
      ''' on its own, so an unparseable date or a missing field leaves only that property unset.
      ''' Date.Parse and Date.ToString both use the current culture, so the text reads back under
      ''' the same culture settings.
      ''' </summary>
      Public Sub New(concatenated As String)
         Dim sp = concatenated.Split("^"c)
         Try
            Me.LastCheckDate = Date.Parse(sp(0))
         Catch ex As Exception
         End Try
         Try
            Me.LastValidUntil = Date.Parse(sp(1))
         Catch ex As Exception
         End Try
         Try
            Me.Username = sp(2)
         Catch ex As Exception
         End Try
      End Sub

      ''' <summary>
      ''' Builds the text the String constructor parses, with the check date, expiry date and user
      ''' joined by carets. It returns an empty string when there is no expiry date, so such a
      ''' record is stored as empty text.
      ''' </summary>
      ReadOnly Property ToString As String
         Get
            If Me.LastValidUntil.HasValue Then
               Return String.Format("{0}^{1}^{2}", Me.LastCheckDate.ToString, Me.LastValidUntil.ToString, Me.Username.ToString)
            Else
               Return ""
            End If
         End Get
      End Property

      ''' <summary>
      ''' Three-line form for display, empty under the same condition.
      ''' </summary>
      ReadOnly Property ToString2 As String
         Get
            If Me.LastValidUntil.HasValue Then
               Return String.Format("Username: {0}{1}Last Checked: {2}{3}Valid until: {4}", Me.Username.ToString, vbNewLine, Me.LastCheckDate.ToString, vbNewLine, Me.LastValidUntil.ToString)
            Else
               Return ""
            End If
         End Get
      End Property

      ''' <summary>
      ''' True when either date is missing, the last check is more than seven days old, or the
      ''' subscription has expired. DateDiff with DateInterval.Day counts day boundaries crossed: a
      ''' check on day 1 read on day 9 gives 8 and forces a recheck, while a read on day 8 gives 7
      ''' and does not.
      ''' </summary>
      ReadOnly Property ShouldBeCheckedAgain As Boolean
         Get
            If Me.LastCheckDate Is Nothing OrElse Me.LastValidUntil Is Nothing Then
               Return True
            ElseIf DateDiff(DateInterval.Day, Me.LastCheckDate.Value, Now) > 7 Then
               Return True
            ElseIf Me.LastValidUntil < Now Then
               Return True
            Else
               Return False
            End If
         End Get
      End Property

   End Class

   ''' <summary>
   ''' Captures the licence serial number from the framework's LicenseManager and the total user
   ''' count for that serial.
   ''' </summary>
   Public Class SerialNumber
      Public Property ActSerialNumber As String
      Public Property Seats As Integer

      Public Sub New(addon As FenmelixAddon)
         Me.ActSerialNumber = addon.Registration.ACTAPPL.ActFramework.LicenseManager.SerialNumber
         Me.Seats = addon.Registration.ACTAPPL.ActFramework.LicenseManager.GetTotalUserCount(Me.ActSerialNumber)
      End Sub
   End Class

End Namespace
