' Stand-in for the host's Act.Framework.Histories.SystemHistoryType: the history types the host
' records itself.
Namespace Act.Framework.Histories
    Public Enum SystemHistoryType
        LibraryDocument
        Attachment
        File
        FileAttachmentEmailMessages
        FileAttachmentLibrary
        ' A file attached to the History tab (LeadGenerated) or to the Documents tab (DocumentAttached).
        LeadGenerated
        DocumentAttached
        ' A file attached on its own, without a history of its own (the Documents tab's).
        AttachmentOnly
        ' A file attached by an add-on's import.
        AttachedFile
        ' A general history (the web-forms add-on's consent records).
        GeneralCommunication
    End Enum
End Namespace
