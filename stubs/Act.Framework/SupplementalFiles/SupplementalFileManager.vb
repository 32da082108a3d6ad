' Stand-in for the host's Act.Framework.SupplementalFiles.SupplementalFileManager: the folders kept
' beside the database ("<name>-database files").
Namespace Act.Framework.SupplementalFiles
    Public Class SupplementalFileManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>Copies a file into the database's attachments folder ("Attachments" in its supplemental
        ''' folder, under a new name where the name is taken) and returns it as an attachment.</summary>
        Public Function CreateAttachment(ByVal mate As AttachmentMate, ByVal file As String, ByVal displayName As String, ByVal isShortcut As Boolean) As Attachment
            Dim folder = IO.Path.Combine(IO.Path.GetDirectoryName(Framework.Store.FilePath), Framework.Store.DatabaseName & "-database files", "Attachments")
            IO.Directory.CreateDirectory(folder)
            Dim target = IO.Path.Combine(folder, IO.Path.GetFileName(file))
            Dim n = 1
            While IO.File.Exists(target)
                target = IO.Path.Combine(folder, IO.Path.GetFileNameWithoutExtension(file) & "_" & n & IO.Path.GetExtension(file))
                n += 1
            End While
            IO.File.Copy(file, target)
            Return New Attachment(target, displayName)
        End Function

        ''' <summary>An attachment that points at the file where it is (nothing is copied).</summary>
        Public Function CreateShortcutAttachment(ByVal mate As AttachmentMate, ByVal file As String, ByVal displayName As String, ByVal isShortcut As Boolean) As Attachment
            Return New Attachment(file, displayName)
        End Function

        Public ReadOnly Property Workgroup As Workgroup
            Get
                Return New Workgroup(IO.Path.Combine(IO.Path.GetDirectoryName(Framework.Store.FilePath), Framework.Store.DatabaseName & "-database files"))
            End Get
        End Property
    End Class
End Namespace
