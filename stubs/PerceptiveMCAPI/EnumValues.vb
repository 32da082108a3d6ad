' Stand-in for the PerceptiveMCAPI client library's enumerations (only those 032 uses).
Namespace PerceptiveMCAPI.EnumValues
    Public Enum AccessType
        Serial = 1
        Secure = 2
    End Enum

    Public Enum OutputType
        Serial = 1
        XML = 2
        JSON = 3
    End Enum

    Public Enum field_Type
        text
        email
        address
        [date]
        dropdown
        imageurl
        number
        phone
        radio
        url
    End Enum

    ''' <summary>A campaign member's delivery: sent, hard or soft bounced (NotSpecified: all).</summary>
    Public Enum campaignMembers_status
        NotSpecified
        sent
        hard
        soft
    End Enum
End Namespace
