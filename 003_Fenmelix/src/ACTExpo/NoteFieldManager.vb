' Reads note field descriptors from the running Act! framework and filters them by display name.
' Callers get the standard note columns whichever of the listed English, French or German labels
' the install uses. Both methods fetch the descriptors fresh on each call and hold no state.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.UI

Namespace ACTExpo
    Public Class NoteFieldManager

        ''' <summary>
        ''' Keeps the descriptors whose DisplayName exactly matches one of the listed labels, in the
        ''' framework's order. Each descriptor is added at most once, and when none match the result
        ''' is an empty array.
        ''' </summary>
        Public Shared Function GetFieldDescriptors() As DBFieldDescriptor()
            Dim DBFieldDescriptors() As DBFieldDescriptor = ActApplication.Instance.ActFramework.Notes.GetFieldDescriptors()

            Dim descriptors As New List(Of Act.Framework.ComponentModel.DBFieldDescriptor)

            Dim UpperBound As Int32 = DBFieldDescriptors.GetUpperBound(0)
            Dim Count As Int32

            ' Debug.Print calls are dropped from release builds, so this loop only produces output
            ' when debugging.
            For Count = 0 To UpperBound
                Debug.Print(DBFieldDescriptors(Count).Name & "        " & DBFieldDescriptors(Count).DisplayName)
            Next

            For Each f As DBFieldDescriptor In DBFieldDescriptors
                Select Case f.DisplayName
                    Case "Date", "Time", "Regarding", _
                        "Record Manager", "Created By", "Create Date", _
                        "Heure", "Concernant", "Resp. enregistrement", _
                        "Auteur", "Date de création", "Datum", "Zeit", "Betreff", "Datensatzverwalter", _
                            "Erstellt von", "Erstellungsdatum"
                        descriptors.Add(f)
                End Select

            Next

            Return descriptors.ToArray

        End Function


        ' For whatever reason ACT! Desktop 15 does not have a DisplayLoadSequence property on Notes DBFieldDescriptors. 
        ' It also does not display the Note Creator in "Created By" and the Note Creationdate in "Create Date", hence the display date is different.

        Public Shared Function GetDisplayDateFieldDescriptor() As DBFieldDescriptor
            ' Returns the first descriptor labelled "Date" or "Datum", or Nothing when neither
            ' appears.
            Dim DateFieldDescriptor As DBFieldDescriptor = Nothing
            Dim DBFieldDescriptors() As DBFieldDescriptor = ActApplication.Instance.ActFramework.Notes.GetFieldDescriptors()

            For Each f As DBFieldDescriptor In DBFieldDescriptors
                If f.DisplayName = "Date" OrElse f.DisplayName = "Datum" Then
                    DateFieldDescriptor = f
                    Exit For
                End If
            Next

            Return DateFieldDescriptor
        End Function

    End Class

End Namespace
