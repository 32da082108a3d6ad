' Stand-in for the note-taking service's EDAM data types that 051 and its callers name
' (Fenmelix.EvernoteConnect.Evernote.EDAM.Type): the fields the add-ons read and write, each a Thrift
' field (see Thrift/TStructFields.vb). The types that only calls no add-on makes carry have no fields.
Imports Fenmelix.EvernoteConnect.Thrift

Namespace Evernote.EDAM.Type

    Public Enum NoteSortOrder
        CREATED = 1
        UPDATED = 2
        RELEVANCE = 3
        UPDATE_SEQUENCE_NUMBER = 4
        TITLE = 5
    End Enum

    Public Class Data
        Inherits TStructBase
        <Field(1)> Public Property BodyHash As Byte()
        <Field(2)> Public Property Size As Integer
        <Field(3)> Public Property Body As Byte()
    End Class

    Public Class ResourceAttributes
        Inherits TStructBase
        ''' <summary>
        ''' The service numbers fileName 10 and attachment 11, not 1 and 2.
        ''' </summary>
        <Field(1)> Public Property FileName As String
        <Field(2)> Public Property Attachment As Boolean
    End Class

    Public Class Resource
        Inherits TStructBase
        <Field(1)> Public Property Guid As String
        <Field(2)> Public Property NoteGuid As String
        <Field(3)> Public Property Data As Data
        <Field(4)> Public Property Mime As String
        ''' <summary>
        ''' Field 11 in the service's Resource, not 5.
        ''' </summary>
        <Field(5)> Public Property Attributes As ResourceAttributes
    End Class

    Public Class NoteAttributes
        Inherits TStructBase
    End Class

    Public Class Note
        Inherits TStructBase
        <Field(1)> Public Property Guid As String
        <Field(2)> Public Property Title As String
        <Field(3)> Public Property Content As String
        <Field(4)> Public Property ContentHash As Byte()
        <Field(5)> Public Property ContentLength As Integer
        <Field(6)> Public Property Created As Long
        <Field(7)> Public Property Updated As Long
        <Field(8)> Public Property Deleted As Long
        <Field(9)> Public Property Active As Boolean
        <Field(10)> Public Property UpdateSequenceNum As Integer
        <Field(11)> Public Property NotebookGuid As String
        <Field(12)> Public Property TagGuids As List(Of String)
        <Field(13)> Public Property Resources As List(Of Resource)
        <Field(14)> Public Property Attributes As NoteAttributes
        <Field(15)> Public Property TagNames As List(Of String)
    End Class

    Public Class Notebook
        Inherits TStructBase
        <Field(1)> Public Property Guid As String
        <Field(2)> Public Property Name As String
    End Class

    Public Class Tag
        Inherits TStructBase
        <Field(1)> Public Property Guid As String
        <Field(2)> Public Property Name As String
    End Class

    Public Class User
        Inherits TStructBase
        <Field(1)> Public Property Id As Integer
        <Field(2)> Public Property Username As String
        ''' <summary>
        ''' Field 3 is email in the service's User and name is 4, so a real reply's email lands
        ''' here.
        ''' </summary>
        <Field(3)> Public Property Name As String
    End Class

    Public Class LazyMap
        Inherits TStructBase
    End Class

    Public Class LinkedNotebook
        Inherits TStructBase
    End Class

    Public Class SavedSearch
        Inherits TStructBase
    End Class

    Public Class SharedNotebook
        Inherits TStructBase
    End Class

    Public Class SharedNotebookRecipientSettings
        Inherits TStructBase
    End Class
End Namespace
