' Stand-in for the host's Act.Framework.SupplementalFiles.AttachmentMate: what an attachment belongs to.
Namespace Act.Framework.SupplementalFiles
    Public Enum AttachmentMate
        History
        Histories = History
        Activity
        Note
        Standard
        FilePath
        Other
        AttachmentFile = History
        ' A file attached to a history, under the name the web-forms add-on (second generation) gives it.
        File = History
    End Enum
End Namespace
