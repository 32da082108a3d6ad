' Stand-in for the host's Act.Framework.MutableEntities.FieldNameType: which name of a field a lookup
' by name gives (Unknown: the real "TABLE.COLUMN" name or the display name).
Namespace Act.Framework.MutableEntities
    Public Enum FieldNameType
        Unknown
        DisplayNameInEnglish
        ''' <summary>The names the web-forms add-on (second generation) gives them: the real name, the display name.</summary>
        DBFieldName = Unknown
        DisplayName = Unknown
    End Enum
End Namespace
