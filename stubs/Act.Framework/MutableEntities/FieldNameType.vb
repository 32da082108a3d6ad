' Stand-in for the host's Act.Framework.MutableEntities.FieldNameType: which name of a field a lookup
' by name gives (Unknown: the real "TABLE.COLUMN" name or the display name).
Namespace Act.Framework.MutableEntities
    Public Enum FieldNameType
        Unknown
        DisplayNameInEnglish
    End Enum
End Namespace
