''' <summary>
''' The contact the host shows, to which loaded files are attached.
''' </summary>
Public Class CurrentContact
    Public ReadOnly Property Contact As Act.Framework.Contacts.Contact

    Sub New(contact As Act.Framework.Contacts.Contact)
        Me.Contact = contact
    End Sub

    Public ReadOnly Property ContactId As Guid
        Get
            Return Contact.ID
        End Get
    End Property

    ''' <summary>Records a Library Document history of the contact, with a file attached (Nothing: none).</summary>
    Friend Shared Sub RecordDocument(contactId As Guid, regarding As String, file As String)
        Dim fw = ACTAPPL.ActFramework
        Dim history = fw.Histories.CreateHistory()
        history.CreateUserID = fw.CurrentUser.ID
        history.StartTime = Now
        history.EndTime = history.StartTime
        history.Regarding = regarding
        If file IsNot Nothing Then history.Attachment = fw.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.History, file, IO.Path.GetFileName(file), False)
        history.ContactList = fw.Contacts.GetContactsByID(Nothing, {contactId})
        history.HistoryType = New Act.Framework.Histories.HistoryType(Act.Framework.Histories.SystemHistoryType.LibraryDocument)
        history.Update()
    End Sub
End Class

Namespace Global.Act.CurrentContact
    ''' <summary>
    ''' The documents of the current contact: Insert records a remote document (its name, id, size and
    ''' source) as a Library Document history of the contact.
    ''' </summary>
    Public Class Document
        Public Shared Sub Insert(name As String, id As String, size As Long, contactId As Guid, path As String, updated As Date, file As String, lastModified As Date, source As String)
            Fenmelix.OneDrivePlugin.CurrentContact.RecordDocument(contactId, String.Format("{0} ({1}, {2})", name, source, id), file)
        End Sub
    End Class
End Namespace
