' Reads, writes and deletes named string and Boolean values under one registry subkey, in either
' the current user hive or the local machine hive. Each instance holds the subkey path from its
' constructor. All public Get, Set and Delete overloads route to private helpers, which open the
' subkey, read or write one value and close it again. Setting objects supply the value name and
' the default that is returned when nothing is stored. Booleans are stored as the strings "1" and
' "0" and turned back into Boolean by Visual Basic's implicit conversion. The obsolete overloads
' that take no location use the current user hive.
Imports ACT.Shared.Licensing
Imports Microsoft.Win32

Public Class ApplicationSettings

    ''' <summary>
    ''' Subkey path relative to the hive root; every read, write and delete opens this same path in
    ''' whichever hive is chosen.
    ''' </summary>
    Private _RegistryKey As String

    Public Sub New(ByVal RegistryKey As String)
        _RegistryKey = RegistryKey
    End Sub

    ''' <summary>
    ''' Shows a modal error box titled with the add-on's Name, and names the add-on's RegistryKey as
    ''' the path that needs access rather than this instance's path; a Location outside the two enum
    ''' values shows nothing.
    ''' </summary>
    Public Shared Sub ShowUnableToAccessErrorMessage(ByVal loc As Location, ByVal Addon As FenmelixAddon)
        Select Case loc
            Case Location.CurrentUser
                MessageBox.Show("Unable to save to the Current User's registry. See your network administrator." & Environment.NewLine & Environment.NewLine & "Access required to: " & Addon.RegistryKey, Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case Location.LocalMachine
                MessageBox.Show("Unable to save to the Local Machine's registry. See your network administrator." & Environment.NewLine & Environment.NewLine & "Access required to: " & Addon.RegistryKey, Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Sub

    ''' <summary>
    ''' Works like the two-argument form, but words the message as general access and adds the
    ''' caller's SpecialMessage after a blank line.
    ''' </summary>
    Public Shared Sub ShowUnableToAccessErrorMessage(ByVal loc As Location, ByVal Addon As FenmelixAddon, ByVal SpecialMessage As String)
        Select Case loc
            Case Location.CurrentUser
                MessageBox.Show("Unable to access to the Current User's registry. See your network administrator." & Environment.NewLine & Environment.NewLine & "Specific access required to: " & Addon.RegistryKey & Environment.NewLine & Environment.NewLine & SpecialMessage, Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case Location.LocalMachine
                MessageBox.Show("Unable to access to the Local Machine's registry. See your network administrator." & Environment.NewLine & Environment.NewLine & "Specific access required to: " & Addon.RegistryKey & Environment.NewLine & Environment.NewLine & SpecialMessage, Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select


    End Sub

    <Obsolete("Use GetSettingFromAllLocations or the overload that specifies the location")> _
    Public Function GetSetting(ByVal ApplicationSetting As StringSetting) As String
        Return GetRegSetting(ApplicationSetting, Location.CurrentUser)
    End Function

    ''' <summary>
    ''' Checks the current user hive before the local machine hive and reports in From which hive
    ''' answered; GetRegSettingFromAllLocation sets the fallback rules.
    ''' </summary>
    Public Function GetSettingFromAllLocations(ByVal ApplicationSetting As StringSetting, ByRef from As Location) As String
        Return GetRegSettingFromAllLocation(ApplicationSetting, from)
    End Function

    Public Function GetSetting(ByVal ApplicationSetting As StringSetting, ByVal Location As Location) As String
        Return GetRegSetting(ApplicationSetting, Location)
    End Function

    <Obsolete("Use GetSettingFromAllLocations or the overload that specifies the location")> _
    Public Function GetSetting(ByVal ApplicationSetting As BooleanSetting) As Boolean
        Return GetRegSetting(ApplicationSetting, Location.CurrentUser)
    End Function

    ''' <summary>
    ''' The stored "1" or "0", or the Boolean default as text, comes back as a String and is
    ''' converted implicitly to Boolean, which accepts both numeric strings and "True"/"False".
    ''' </summary>
    Public Function GetSettingFromAllLocations(ByVal ApplicationSetting As BooleanSetting, ByRef From As Location) As Boolean
        Return GetRegSettingFromAllLocation(ApplicationSetting, From)
    End Function

    Public Function GetSetting(ByVal ApplicationSetting As BooleanSetting, ByVal Location As Location) As Boolean
        Return GetRegSetting(ApplicationSetting, Location)
    End Function

    <Obsolete("Use the overload that specifies the location")> _
    Public Sub SetSetting(ByVal ApplicationSetting As StringSetting, ByVal Value As String)
        SetRegSetting(ApplicationSetting, Value, Location.CurrentUser)
    End Sub

    ''' <summary>
    ''' Returns False when the subkey could not be opened or created in the chosen hive, for example
    ''' when there is no write access to the local machine hive.
    ''' </summary>
    Public Function SetSetting(ByVal ApplicationSetting As StringSetting, ByVal Value As String, ByVal Location As Location) As Boolean
        Return SetRegSetting(ApplicationSetting, Value, Location)
    End Function

    <Obsolete("Use the overload that specifies the location")> _
    Public Sub SetSetting(ByVal ApplicationSetting As BooleanSetting, ByVal Value As Boolean)
        SetRegSetting(ApplicationSetting, Value, Location.CurrentUser)
    End Sub

    Public Function SetSetting(ByVal ApplicationSetting As BooleanSetting, ByVal Value As Boolean, ByVal Location As Location) As Boolean
        Return SetRegSetting(ApplicationSetting, Value, Location)
    End Function

    'Remove from all existing locations
    <Obsolete("Use DeleteSettingsFromAllLocations or the overload that specifies the location")> _
    Public Sub DeleteSetting(ByVal Pref As RegistrySetting)
        DeleteSetting(Pref, Location.CurrentUser)
        DeleteSetting(Pref, Location.LocalMachine)
    End Sub

    ''' <summary>
    ''' Tries both hives and ignores each result, so a failure in one hive does not stop the attempt
    ''' in the other.
    ''' </summary>
    Public Sub DeleteSettingsFromAllLocations(ByVal Pref As RegistrySetting)
        DeleteSetting(Pref, Location.CurrentUser)
        DeleteSetting(Pref, Location.LocalMachine)
    End Sub

    ''' <summary>
    ''' Uses CreateSubKey, so deleting from a hive where the subkey is absent creates the subkey
    ''' empty. DeleteValue with False does not throw for a missing value, so True only means the
    ''' subkey was reachable, not that a value was removed.
    ''' </summary>
    Public Function DeleteSetting(ByVal Pref As RegistrySetting, ByVal Location As Location) As Boolean
        Dim Key As RegistryKey = Nothing

        Select Case Location
            Case Location.CurrentUser
                Try : Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(_RegistryKey) : Catch ex As Exception : End Try
            Case Location.LocalMachine
                Try : Key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(_RegistryKey) : Catch ex As Exception : End Try
        End Select

        If Key IsNot Nothing Then
            Key.DeleteValue(Pref.Name, False)
            Key.Close()
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the first non-empty value, current user hive first and then local machine, and
    ''' otherwise the setting's default. From is CurrentUser or LocalMachine for the hive that
    ''' supplied the value, and LocalMachine when the default is used or Pref is Nothing.
    ''' </summary>
    Private Function GetRegSettingFromAllLocation(ByVal Pref As RegistrySetting, ByRef From As Location) As String
        Dim Returned As String = Nothing

        If Not Pref Is Nothing Then

            Dim Key As RegistryKey = Nothing
            ' When the subkey is missing, OpenSubKey returns Nothing and Key.GetValue throws; the
            ' empty Catch leaves Returned as Nothing, which the <> below treats as equal to an
            ' empty string, so the lookup moves on to the next hive.
            Try : Key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(_RegistryKey, False) : Returned = Key.GetValue(Pref.Name, "") : Key.Close() : Catch ex As Exception : End Try
            ' A value stored as an empty string counts as absent, so an empty current-user value
            ' lets the local machine value or the default win.
            If Returned <> String.Empty Then
                From = Location.CurrentUser
                Return Returned
            End If

            Try
                Key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(_RegistryKey, False)
                Returned = Key.GetValue(Pref.Name, "")
                Key.Close()
                If Returned <> String.Empty Then
                    From = Location.LocalMachine
                    Return Returned
                End If
            Catch ex As Exception
            End Try
            ' Reached when neither hive holds a non-empty value or the local machine read threw;
            ' the Object default is converted to String, so a Boolean default becomes "True" or
            ' "False".
            Returned = Pref.DefaultValue

        End If
        ' From also reads LocalMachine when the default was used, so From alone cannot tell a
        ' default apart from a local machine value.
        From = Location.LocalMachine
        Return Returned

    End Function

    ''' <summary>
    ''' Reads one hive only. A missing subkey gives Nothing from OpenSubKey, and a missing value
    ''' name makes GetValue return the default, so the default comes back in both cases. An empty
    ''' stored string is returned as it is, unlike the all-locations lookup. A Pref of Nothing
    ''' returns Nothing.
    ''' </summary>
    Private Function GetRegSetting(ByVal Pref As RegistrySetting, ByVal Location As Location) As String
        Dim Returned As String = Nothing

        If Not Pref Is Nothing Then
            Returned = Pref.DefaultValue

            Dim Key As RegistryKey = Nothing

            Select Case Location
                Case Location.CurrentUser
                    Try : Key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(_RegistryKey, False) : Catch ex As Exception : End Try
                Case Location.LocalMachine
                    Try : Key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(_RegistryKey, False) : Catch ex As Exception : End Try
            End Select

            If Key IsNot Nothing Then
                Returned = Key.GetValue(Pref.Name, Pref.DefaultValue)
                Key.Close()
            Else
                Returned = Pref.DefaultValue
            End If


        End If

        Return Returned

    End Function

    ''' <summary>
    ''' Opens or creates the subkey in one hive and writes Value as a string. For a BooleanSetting,
    ''' True is stored as "1" and False as "0"; other settings are stored through ToString. A
    ''' Nothing value becomes "0" or an empty string. Returns False only when the subkey could not
    ''' be opened or created; exceptions from SetValue are not caught here.
    ''' </summary>
    Private Function SetRegSetting(ByVal Pref As RegistrySetting, ByVal Value As Object, ByVal Location As Location) As Boolean
        Dim key As RegistryKey = Nothing

        Select Case Location
            Case Location.CurrentUser
                Try : key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(_RegistryKey) : Catch ex As Exception : End Try
            Case Location.LocalMachine
                Try : key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(_RegistryKey) : Catch ex As Exception : End Try
        End Select

        If key IsNot Nothing Then
            If Not Value Is Nothing Then
                If TypeOf Pref Is BooleanSetting Then
                    ' Value is typed as Object, so the comparisons with True and False are
                    ' resolved at run time by Visual Basic's conversion rules.
                    If Value = True Then
                        key.SetValue(Pref.Name, "1")
                    ElseIf Value = False Then
                        key.SetValue(Pref.Name, "0")
                    End If
                Else
                    key.SetValue(Pref.Name, Value.ToString)
                End If
            Else
                If TypeOf Pref Is BooleanSetting Then
                    key.SetValue(Pref.Name, "0")
                Else
                    key.SetValue(Pref.Name, "")
                End If
            End If
            key.Close()
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Boolean-typed view of RegistrySetting. Its DefaultValue shadows the base Object property but
    ''' reads and writes the same stored field, so the helpers, which read the default through a
    ''' RegistrySetting reference, see the same value.
    ''' </summary>
    Public Class BooleanSetting
        Inherits RegistrySetting



        Public Sub New(ByVal Name As String, ByVal DefaultValue As Boolean)
            MyBase.new(Name, DefaultValue)

        End Sub

        Public Overloads Property DefaultValue() As Boolean
            Get
                Return MyBase.DefaultValue
            End Get
            Set(ByVal Value As Boolean)
                MyBase.DefaultValue = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' String-typed counterpart of BooleanSetting, sharing the same base field for DefaultValue.
    ''' </summary>
    Public Class StringSetting
        Inherits RegistrySetting

        Public Sub New(ByVal Name As String, ByVal DefaultValue As String)
            MyBase.new(Name, DefaultValue)

        End Sub

        Public Overloads Property DefaultValue() As String
            Get
                Return MyBase.DefaultValue
            End Get
            Set(ByVal Value As String)
                MyBase.DefaultValue = Value

            End Set
        End Property
    End Class

    ''' <summary>
    ''' Each Select Case on Location in this class handles only these two hives and does nothing for
    ''' any other value.
    ''' </summary>
    Public Enum Location
        LocalMachine
        CurrentUser
    End Enum

End Class
