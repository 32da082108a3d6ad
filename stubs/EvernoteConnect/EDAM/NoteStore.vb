' Stand-in for the note-taking service's NoteStore structs that 051 and its callers name
' (Fenmelix.EvernoteConnect.Evernote.EDAM.NoteStore, beside 051's NoteStore client): a search, its
' results and the fields it asks for. The structs that only calls no add-on makes carry have no fields.
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type

Namespace Evernote.EDAM.NoteStore

    ''' <summary>A search: its words ("intitle:", "tag:", "any:" or plain words), its notebook, the sort.</summary>
    Public Class NoteFilter
        Inherits TStructBase
        <Field(1)> Public Property Order As Integer
        <Field(2)> Public Property Ascending As Boolean
        <Field(3)> Public Property Words As String
        <Field(4)> Public Property NotebookGuid As String
    End Class

    Public Class NoteList
        Inherits TStructBase
        <Field(1)> Public Property StartIndex As Integer
        <Field(2)> Public Property TotalNotes As Integer
        <Field(3)> Public Property Notes As List(Of Note)
    End Class

    Public Class NoteMetadata
        Inherits TStructBase
        <Field(1)> Public Property Guid As String
        <Field(2)> Public Property Title As String
        <Field(3)> Public Property Updated As Long
    End Class

    Public Class NotesMetadataList
        Inherits TStructBase
        <Field(1)> Public Property StartIndex As Integer
        <Field(2)> Public Property TotalNotes As Integer
        <Field(3)> Public Property Notes As List(Of NoteMetadata)
    End Class

    ''' <summary>Which fields of each note a metadata search returns (the guid always).</summary>
    Public Class NotesMetadataResultSpec
        Inherits TStructBase
        <Field(1)> Public Property IncludeTitle As Boolean
        <Field(2)> Public Property IncludeUpdated As Boolean
    End Class

    Public Class SyncChunk
        Inherits TStructBase
    End Class

    Public Class SyncState
        Inherits TStructBase
    End Class

    Public Class SyncChunkFilter
        Inherits TStructBase
    End Class

    Public Class NoteCollectionCounts
        Inherits TStructBase
    End Class

    Public Class NoteVersionId
        Inherits TStructBase
    End Class

    Public Class RelatedQuery
        Inherits TStructBase
    End Class

    Public Class RelatedResult
        Inherits TStructBase
    End Class

    Public Class RelatedResultSpec
        Inherits TStructBase
    End Class

    Public Class NoteEmailParameters
        Inherits TStructBase
    End Class

    Public Class ClientUsageMetrics
        Inherits TStructBase
    End Class
End Namespace
