' Reads, writes and deletes named values under one registry subkey given at construction, each
' value described by a RegistrySetting that supplies its name and fallback. The typed overloads
' work on the current user's hive only. The Location overloads pick the current user or the local
' machine hive on each call, and report write failures as False instead of throwing. Boolean
' settings are stored as the strings "1" and "0" on every write path, so readers parse them back
' with CBool.
Imports Microsoft.Win32
Public Class ApplicationSettings

    ''' <summary>
    ''' Subkey path, relative to the hive root, under which every setting of this instance lives.
    ''' </summary>
    Private _RegistryKey As String
    Public Sub New(ByVal RegistryKey As String)
        _RegistryKey = RegistryKey
    End Sub

#Region "Setting object definitions"
    Public Class StringSetting
        Inherits RegistrySetting

        Public Sub New(ByVal Name As String, ByVal DefaultValue As String)
            MyBase.New(Name, DefaultValue)
        End Sub

        Public Shadows Property DefaultValue() As String
            Get
                Return CType(MyBase.DefaultValue, String)
            End Get
            Set(ByVal Value As String)
                MyBase.DefaultValue = Value
            End Set
        End Property
    End Class

    Public Class BooleanSetting
        Inherits RegistrySetting

        Public Sub New(ByVal Name As String, ByVal DefaultValue As Boolean)
            MyBase.New(Name, DefaultValue)
        End Sub

        Public Shadows Property DefaultValue() As Boolean
            Get
                Return CType(MyBase.DefaultValue, Boolean)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.DefaultValue = Value
            End Set
        End Property
    End Class
#End Region

    Public Function GetSetting(ByVal ApplicationSetting As StringSetting) As String
        Return GetRegSetting(ApplicationSetting)
    End Function
    Public Sub SetSetting(ByVal ApplicationSetting As StringSetting, ByVal Value As String)
        SetRegSetting(ApplicationSetting, Value)
    End Sub

    Public Function GetSetting(ByVal ApplicationSetting As BooleanSetting) As Boolean
        ' A stored "1" or "0" converts through CBool to True or False. When the value is absent,
        ' the Boolean default passes through CStr as "True" or "False" and converts back the same
        ' way.
        Return CBool(GetRegSetting(ApplicationSetting))
    End Function
    Public Sub SetSetting(ByVal ApplicationSetting As BooleanSetting, ByVal Value As Boolean)
        SetRegSetting(ApplicationSetting, Value)
    End Sub

    Public Sub DeleteSetting(ByVal Pref As RegistrySetting)
        ' CreateSubKey opens the key or creates it if missing, and DeleteValue with False ignores
        ' a value that is not there.
        Dim RKey As RegistryKey = Registry.CurrentUser.CreateSubKey(_RegistryKey)
        RKey.DeleteValue(Pref.Name, False)
    End Sub

#Region "Settings by location"
    ''' <summary>Where a setting is kept: for all users of the machine (HKLM) or for the current user (HKCU).</summary>
    Public Enum Location
        CurrentMachine
        CurrentUser
    End Enum

    Private Shared Function Root(ByVal loc As Location) As RegistryKey
        Return If(loc = Location.CurrentMachine, Registry.LocalMachine, Registry.CurrentUser)
    End Function

    ''' <summary>The value kept at that location, else the default.</summary>
    Public Function GetSetting(ByVal Pref As RegistrySetting, ByVal loc As Location) As String
        ' OpenSubKey returns Nothing when the key does not exist, and the next line turns that
        ' into the default rather than creating the key as the write methods do.
        Dim RKey As RegistryKey = Root(loc).OpenSubKey(_RegistryKey)
        If RKey Is Nothing Then Return CStr(Pref.DefaultValue)
        Return CStr(RKey.GetValue(Pref.Name, Pref.DefaultValue))
    End Function

    ''' <summary>The current user's value, else the machine's, else the default.</summary>
    Public Function GetSettingFromAllLocations(ByVal Pref As RegistrySetting, ByVal loc As Location) As String
        ' The current user is tried before the machine, so a per-user value overrides a
        ' machine-wide one. A value is taken only if its key exists and the value itself is
        ' present.
        For Each l In {Location.CurrentUser, Location.CurrentMachine}
            Using RKey As RegistryKey = Root(l).OpenSubKey(_RegistryKey)
                If RKey IsNot Nothing AndAlso RKey.GetValue(Pref.Name) IsNot Nothing Then Return CStr(RKey.GetValue(Pref.Name))
            End Using
        Next
        Return CStr(Pref.DefaultValue)
    End Function

    ''' <summary>False where the location can't be written.</summary>
    Public Function SetSetting(ByVal Pref As RegistrySetting, ByVal Value As Object, ByVal loc As Location) As Boolean
        Try
            Dim RKey As RegistryKey = Root(loc).CreateSubKey(_RegistryKey)
            ' A BooleanSetting is written as "1" or "0" to match what SetRegSetting writes, and
            ' any other setting is stored as CStr of the value.
            RKey.SetValue(Pref.Name, If(TypeOf Pref Is BooleanSetting, If(CBool(Value), "1", "0"), CStr(Value)))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>False where the location can't be written.</summary>
    Public Function DeleteSetting(ByVal Pref As RegistrySetting, ByVal loc As Location) As Boolean
        Try
            Root(loc).CreateSubKey(_RegistryKey).DeleteValue(Pref.Name, False)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Sub ShowUnableToAccessErrorMessage(ByVal loc As Location, ByVal Addon As Common.ThisAddon, Optional ByVal SpecialMessage As String = "")
        ' Names the hive that could not be written and the add-on's registry key, appends
        ' SpecialMessage after a blank line, and uses the add-on's Name as the caption.
        MessageBox.Show(String.Concat("Unable to save to the ", If(loc = Location.CurrentMachine, "Local Machine", "Current User"), "'s registry. See your network administrator.", vbCrLf, vbCrLf, "Access required to: ", Addon.RegistryKey, vbCrLf, vbCrLf, SpecialMessage), Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
#End Region

    Private Function GetRegSetting(ByVal Pref As RegistrySetting) As String
        Dim RKey As RegistryKey
        ' CreateSubKey rather than OpenSubKey, so a first read on a fresh profile creates the
        ' empty key and returns the default.
        RKey = Registry.CurrentUser.CreateSubKey(_RegistryKey)
        Return CStr(RKey.GetValue(Pref.Name, Pref.DefaultValue))
    End Function

    Private Sub SetRegSetting(ByVal Pref As RegistrySetting, ByVal Value As Object)
        Dim RKey As RegistryKey
        RKey = Registry.CurrentUser.CreateSubKey(_RegistryKey)
        ' Nothing is stored as "0" for a boolean setting and as an empty string otherwise. A value
        ' given for a boolean setting is compared late-bound with True and False.
        If Value IsNot Nothing Then
            If TypeOf Pref Is BooleanSetting Then
                If Value = True Then
                    RKey.SetValue(Pref.Name, "1")
                ElseIf Value = False Then
                    RKey.SetValue(Pref.Name, "0")
                End If
            Else
                RKey.SetValue(Pref.Name, Value.ToString())
            End If
        Else
            If TypeOf Pref Is BooleanSetting Then
                RKey.SetValue(Pref.Name, "0")
            Else
                RKey.SetValue(Pref.Name, "")
            End If
        End If
    End Sub
End Class
