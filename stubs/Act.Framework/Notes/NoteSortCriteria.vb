' Stand-in for the host's Act.Framework.Notes.NoteSortCriteria: the order of a note list.
Namespace Act.Framework.Notes
    Public Class NoteSortCriteria
        Inherits Act.Shared.Collections.SortCriteria

        Public Sub New(ByVal field As NoteFieldDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
            MyBase.New(field, direction)
        End Sub
    End Class
End Namespace
