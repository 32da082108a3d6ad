''' <summary>
''' Holds merge-field values keyed by MergeField and also indexes them by field name, so ContainsKey
''' and Item match any MergeField with the same Name. For example, after adding City as "Paris" and
''' then another City field as "Lyon", Item returns "Paris".
''' </summary>
Public Class DictionaryMergeFieldValue : Inherits Dictionary(Of MergeField, Object)

    Private _dic As New Dictionary(Of String, Object)
    Public Overloads Sub Add(ByVal field As MergeField, ByVal o As Object)

        If Not _dic.ContainsKey(field.Name) Then
            ' si ce champ n'est pas déjà présent dans le dictionnaire secondaire
            ' le rajouter lui aussi
            _dic.Add(field.Name, o)
        End If

        MyBase.Add(field, o)

    End Sub

    Public Overloads Function ContainsKey(ByVal field As MergeField) As Boolean
        Return _dic.ContainsKey(field.Name)
    End Function

    ''' <summary>
    ''' Returns Nothing, rather than throwing, when no value exists for the name.
    ''' </summary>
    Public Overloads Function Item(ByVal field As MergeField) As Object
        If _dic.ContainsKey(field.Name) Then
            Return _dic(field.Name)
        Else
            Return Nothing
        End If
    End Function


End Class
