''' <summary>
''' Four numbering kinds with consecutive values from zero: Contact 0, Group 1, Company 2, Opp 3.
''' </summary>
Public Enum NumberType
    Contact = 0
    Group
    Company
    Opp
End Enum
