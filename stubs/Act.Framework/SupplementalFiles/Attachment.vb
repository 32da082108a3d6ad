' Stand-in for the host's Act.Framework.SupplementalFiles.Attachment: a document attached to a
' history, kept as a file in the database's attachments folder.
Namespace Act.Framework.SupplementalFiles
    Public Class Attachment
        Public ReadOnly Property FileName As String
        Public ReadOnly Property DisplayName As String

        Friend Sub New(ByVal fileName As String, ByVal displayName As String)
            Me.FileName = fileName
            Me.DisplayName = displayName
        End Sub
    End Class
End Namespace
