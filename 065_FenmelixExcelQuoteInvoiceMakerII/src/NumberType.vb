''' <summary>
''' Four record kinds, numbered from zero in the order declared here.
''' </summary>
Public Enum NumberType

    Contact
    Group
    Company
    Opp

End Enum
