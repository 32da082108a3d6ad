Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.NoteStore

''' <summary>
''' A day notebook of exported activities ("Activities yyyy-MM-dd") with its notes, as the import
''' window lists it: by its date, the number of its notes.
''' </summary>
Public Class ActivityNotebook
    Public ReadOnly Property Notebook As Notebook
    Public ReadOnly Property NotebookDate As Date
    Public ReadOnly Property NoteList As NotesMetadataList

    Public Sub New(ByVal notebook As Notebook, ByVal notebookDate As Date)
        Me.Notebook = notebook
        Me.NotebookDate = notebookDate
        Dim filter As New NoteFilter With {.NotebookGuid = notebook.Guid, .Order = NoteSortOrder.CREATED, .Ascending = True}
        NoteList = Plugin.NoteStore.findNotesMetadata(Plugin.AuthToken, filter, 0, Integer.MaxValue, New NotesMetadataResultSpec With {.IncludeTitle = True})
    End Sub

    Public ReadOnly Property NoteCount As Integer
        Get
            Return NoteList.Notes.Count
        End Get
    End Property

    ''' <summary>The date as yyyyMMdd, which sorts the notebooks by date.</summary>
    Public ReadOnly Property MilitaryDate As String
        Get
            Return Format(NotebookDate, "yyyyMMdd")
        End Get
    End Property

    Public ReadOnly Property DisplayName As String
        Get
            Return String.Format("{0} ({1} note{2})", Format(NotebookDate, "yyyy-MM-dd"), NoteCount, If(NoteCount > 1, "s", ""))
        End Get
    End Property
End Class
