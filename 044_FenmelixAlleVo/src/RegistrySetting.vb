''' <summary>
''' Holds a registry value name and an untyped default. The typed subclasses in ApplicationSettings
''' shadow DefaultValue but store it through this same field, and the settings helpers read both the
''' name and the default from here.
''' </summary>
Public MustInherit Class RegistrySetting
    Private _Name As String
    Private _defaultValue As Object

    Sub New(ByVal Name As String, ByVal DefaultValue As Object)
        _Name = Name
        _defaultValue = DefaultValue
    End Sub

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public Property DefaultValue() As Object
        Get
            Return _defaultValue
        End Get
        Set(ByVal Value As Object)
            _defaultValue = Value
        End Set
    End Property

End Class
