''' <summary>
''' Holds the section and key names used to store settings. Each field's value is the literal name,
''' so editing a value changes which stored entry is read or written.
''' </summary>
Module Settings
    Public ButtonSection As String = "ButtonConfig"
    Public LeftButtonAction As String = "LeftButtonAction"
    Public RightButtonMenus As String = "RightButtonMenus"
    Public ButtonGap As String = "ButtonGap"
    Public MagicJackConfigSection As String = "MagicJackConfig"
    Public ProgramPath As String = "ProgramPath"
    Public UsePrefix As String = "UsePrefix"
    Public Prefix As String = "Prefix"
    Public DialCountry As String = "DialCountry"
    ''' <summary>
    ''' Shares its name with the PhoneCallType enum, so references may need qualifying.
    ''' </summary>
    Public PhoneCallType As String = "PhoneCallType"
    Public Args As String = "Args"
    Public CreateHistory As String = "CreateHistory"
    Public LayoutScanDelay As String = "LayoutScanDelay"
    Public Name As String = "Name"
    Public DoNotDialZero As String = "DoNotDialZero"
    Public SkypeBusiness As String = "SkypeBusiness"
    Public SkypeConfigSection As String = "SkypeConfig"
    Public SoftPhone1ConfigSection As String = "SoftPhone1Config"
    Public SoftPhone2ConfigSection As String = "SoftPhone2Config"
    Public GeneralSection As String = "General"

End Module
