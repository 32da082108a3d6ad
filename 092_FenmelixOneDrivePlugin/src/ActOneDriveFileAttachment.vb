''' <summary>
''' Pairs a remote identifier with the attachment it refers to, both set at construction and
''' writable afterwards.
''' </summary>
Public Class ActOneDriveFileAttachment
    Property RemoteID As String
    Property ActFileAttachment As ActFileAttachment

    Sub New(remoteID As String, ActFileAttachment As ActFileAttachment)
        Me.RemoteID = remoteID
        Me.ActFileAttachment = ActFileAttachment
    End Sub
End Class
