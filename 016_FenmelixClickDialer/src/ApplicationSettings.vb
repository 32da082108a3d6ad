Imports Microsoft.Win32
''' <summary>
''' Every setting is a string value under one subkey of HKEY_CURRENT_USER, named by the constructor
''' argument.
''' </summary>
Public Class ApplicationSettings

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
        ' Booleans are stored as "1" or "0", and a Boolean default reads back as "True" or
        ' "False". CBool accepts all four, but any other text throws.
        Return CBool(GetRegSetting(ApplicationSetting))
    End Function
    Public Sub SetSetting(ByVal ApplicationSetting As BooleanSetting, ByVal Value As Boolean)
        SetRegSetting(ApplicationSetting, Value)
    End Sub

    Public Sub DeleteSetting(ByVal Pref As RegistrySetting)
        ' CreateSubKey opens or creates the key, and DeleteValue with False ignores a value that
        ' is not there.
        Dim RKey As RegistryKey = Registry.CurrentUser.CreateSubKey(_RegistryKey)
        RKey.DeleteValue(Pref.Name, False)
    End Sub

    Private Function GetRegSetting(ByVal Pref As RegistrySetting) As String
        Dim RKey As RegistryKey
        RKey = Registry.CurrentUser.CreateSubKey(_RegistryKey)
        Return CStr(RKey.GetValue(Pref.Name, Pref.DefaultValue))
    End Function

    Private Sub SetRegSetting(ByVal Pref As RegistrySetting, ByVal Value As Object)
        Dim RKey As RegistryKey
        RKey = Registry.CurrentUser.CreateSubKey(_RegistryKey)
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
            ' Storing Nothing writes "0" or an empty string, so the value then exists and the
            ' default no longer applies on read.
            If TypeOf Pref Is BooleanSetting Then
                RKey.SetValue(Pref.Name, "0")
            Else
                RKey.SetValue(Pref.Name, "")
            End If
        End If
    End Sub
End Class
