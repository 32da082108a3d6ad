' Selects history field descriptors from the Act framework by matching their display labels
' against fixed English, French and German names. Both functions call the same framework list and
' walk it in framework order. GetFieldDescriptors returns every match, and
' GetDisplayDateFieldDescriptor returns only the first field labelled "Date" or "Datum".
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.UI
Namespace ACTExpo
Public Class HistoryFieldManager

    Public Shared Function GetFieldDescriptors() As DBFieldDescriptor()


        Dim fieldDescriptors As DBFieldDescriptor() = ActApplication.Instance.ActFramework.Histories.GetFieldDescriptors()

        Dim excludedHistoryFields As New List(Of DBFieldDescriptor)

        For Each fieldDescriptor As DBFieldDescriptor In fieldDescriptors
            ' Matching is by the shown label, so any field whose label is not in these lists, such
            ' as a user-defined one, is left out. Every case adds the field the same way.
            Select Case fieldDescriptor.DisplayName
                Case "Date", "Time", "Result", "Regarding", "Duration", "Details", "Record Manager"
                    excludedHistoryFields.Add(fieldDescriptor)
                Case "Type"
                    excludedHistoryFields.Add(fieldDescriptor)
                Case "Heure", "Résultat", "Sujet", "Durée", "Resp. enregistrement"
                    excludedHistoryFields.Add(fieldDescriptor)
                Case "Datum", "Zeit", "Ergebnis", "Betreff", "Dauer", "Datensatzverwalter", "Typ"
                    excludedHistoryFields.Add(fieldDescriptor)
            End Select
        Next
        ' The array keeps the framework's order and is empty when no label matches.
        Return excludedHistoryFields.ToArray
    End Function

    Public Shared Function GetDisplayDateFieldDescriptor() As Act.Framework.ComponentModel.DBFieldDescriptor
        Dim dateFieldDescriptor As DBFieldDescriptor = Nothing
        'We need to default to date, as we will otherwise screw up the pattern do to the culture
        Dim fieldDescriptors As DBFieldDescriptor() = ActApplication.Instance.ActFramework.Histories.GetFieldDescriptors()

        For Each fieldDescriptor As DBFieldDescriptor In fieldDescriptors
            If fieldDescriptor.DisplayName = "Date" _
            OrElse fieldDescriptor.DisplayName = "Datum" Then
                dateFieldDescriptor = fieldDescriptor
                Exit For
            End If
        Next
        ' This is Nothing when neither label is present, so callers must check before use.
        Return dateFieldDescriptor
    End Function

End Class
End Namespace
