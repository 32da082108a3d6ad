' Stand-in for the host's Act.UI UIEmailManager (ActApplication.UIEmailManager): the host's e-mail
' client is not rebuilt; a draft is kept as its contact's name and subject, in the order created.
Namespace Act.UI
    Public Class UIEmailManager
        Public ReadOnly Drafts As New List(Of String)

        Public ReadOnly Property CanEmail As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>A new e-mail to the contact (its name, and its address where it has one).</summary>
        Public Sub CreateEmailDraft(ByVal contact As Act.Framework.Contacts.Contact, ByVal subject As String)
            Drafts.Add(contact.FullName & "|" & subject)
        End Sub
    End Class
End Namespace
