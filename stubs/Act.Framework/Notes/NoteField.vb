' Stand-in for the host's Act.Framework.Notes.NoteField: the fields of a note that NoteFieldDescriptor
' names.
Namespace Act.Framework.Notes
    Public Enum NoteField
        NotDate
        ModifyDate
        LastModified
        LoggedBy
        NoteText
    End Enum
End Namespace
