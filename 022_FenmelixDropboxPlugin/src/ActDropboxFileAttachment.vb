''' <summary>
''' Pairs a history attachment (a shortcut) with the path of the file it points to on Dropbox.
''' </summary>
Public Class ActDropboxFileAttachment
    Property RemotePath As String
    Property ActFileAttachment As ActFileAttachment

    Sub New(remotePath As String, actFileAttachment As ActFileAttachment)
        Me.RemotePath = remotePath
        Me.ActFileAttachment = actFileAttachment
    End Sub
End Class
