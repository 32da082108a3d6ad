' Stand-in for the host's Act.Framework.Notes.NoteList: a list of notes.
Namespace Act.Framework.Notes
    Public Class NoteList
        Inherits List(Of Note)
    End Class
End Namespace
