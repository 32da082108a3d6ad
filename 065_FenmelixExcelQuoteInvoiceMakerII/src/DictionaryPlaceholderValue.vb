''' <summary>
''' Stores values under placeholders and also in a map keyed by each placeholder's Syntax, so
''' lookups match by syntax text, not by placeholder object. Add fills both maps, Clear empties
''' both, and ContainsKey and Item read only the syntax map.
''' </summary>
Public Class DictionaryPlaceholderValue
    Inherits Dictionary(Of Placeholder, Object)

    ' hack: dictionnary of placeholder syntax to object value
    Private _dic As Dictionary(Of String, Object)

    Public Sub New()
        MyBase.New()
        _dic = New Dictionary(Of String, Object)
    End Sub

    Public Shadows Sub Add(placeholder As Placeholder, o As Object)
        ' Only the first value for a syntax is kept here, so Item keeps returning it after later
        ' adds.
        If Not _dic.ContainsKey(placeholder.Syntax) Then
            _dic.Add(placeholder.Syntax, o)
        End If
        MyBase.Add(placeholder, o)
    End Sub

    ''' <summary>Empties both the placeholders and their values by syntax.</summary>
    Public Shadows Sub Clear()
        _dic.Clear()
        MyBase.Clear()
    End Sub

    Public Shadows Function ContainsKey(placeholder As Placeholder) As Boolean
        Return _dic.ContainsKey(placeholder.Syntax)
    End Function

    Public Shadows Function Item(placeholder As Placeholder) As Object
        If _dic.ContainsKey(placeholder.Syntax) Then
            Return _dic.Item(placeholder.Syntax)
        Else
            Return Nothing
        End If
    End Function

End Class
