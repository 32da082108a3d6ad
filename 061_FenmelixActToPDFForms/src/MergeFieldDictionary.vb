''' <summary>
''' Dictionary of merge fields keyed by string; FieldNames and Fields return its live key and value
''' collections under other names.
''' </summary>
Public Class MergeFieldDictionary
    Inherits Dictionary(Of String, MergeField)

    Public Sub New()
    End Sub

    Public ReadOnly Property FieldNames() As Dictionary(Of String, MergeField).KeyCollection
        Get
            Return Me.Keys
        End Get
    End Property

    Public ReadOnly Property Fields() As Dictionary(Of String, MergeField).ValueCollection
        Get
            Return Me.Values
        End Get
    End Property
End Class
