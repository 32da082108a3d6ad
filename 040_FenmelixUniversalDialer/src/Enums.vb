''' <summary>
''' Lists the ways a call can be placed and the phone configurations available.
''' </summary>
Public Enum PhoneCallType
    CallTo
    Sip
    Tel
    Clipboard
    Skype
    CommandLine
End Enum

Public Enum PhoneConfigurationType
    none
    magicJack
    Skype
    SoftPhone1
    SoftPhone2
End Enum
