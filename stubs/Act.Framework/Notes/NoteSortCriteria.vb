' Stand-in for the host's Act.Framework.Notes.NoteSortCriteria: the order of a note list.
Namespace Act.Framework.Notes
    Public Class NoteSortCriteria
        Inherits Act.Shared.Collections.SortCriteria

        Public Sub New(ByVal field As NoteFieldDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
            MyBase.New(field, direction)
        End Sub

        ''' <summary>By a note field as the database's field lists give it.</summary>
        Public Sub New(ByVal field As ComponentModel.DBFieldDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
            MyBase.New(field, direction)
        End Sub
    End Class
End Namespace
