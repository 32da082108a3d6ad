''' <summary>
''' Names four kinds, with default Integer values Contact 0, Group 1, Company 2, Opp 3.
''' </summary>
Public Enum NumberType
    Contact
    Group
    Company
    Opp
End Enum
