' Builds arrays of Act filter criteria for history and note lookups from module-level selections:
' bAllDates with dDates, bAllUsers with sSelectedUsers, and sSelectedTypes. Each function starts
' with one empty slot and adds date, user, then type criteria in that order. A criterion fills the
' last slot when it is still Nothing; otherwise the array grows by one. The history overload takes
' a single type in place of the selected list.
Imports Act.Framework.Notes
Imports Act.Framework
Imports Act.Framework.Histories

Module modFilters

    Public Function GetHistoryFilter() As IFilterCriteria()

        Dim oDateField As HistoryFieldDescriptor = New HistoryFieldDescriptor(HistoryField.Date)
        Dim oTypeField As HistoryFieldDescriptor = New HistoryFieldDescriptor(HistoryField.Type)
        Dim oUserField As HistoryFieldDescriptor = New HistoryFieldDescriptor(HistoryField.LoggedBy)
        ' Because a slot is filled only when empty, a user criterion lands in slot 0 when dates
        ' are unrestricted. With dates, users and types all limited, the result has three entries.
        Dim filters() As IFilterCriteria = New IFilterCriteria(0) {}

        ' dDates(0) and dDates(1) are the two ends of the range passed to DateFilterCriteria.
        If Not bAllDates Then filters(0) = New DateFilterCriteria(oDateField, dDates(0), dDates(1))

        If Not bAllUsers Then
            If filters(filters.GetUpperBound(0)) Is Nothing Then
                filters(filters.GetUpperBound(0)) = New InFilterCriteria(oUserField, sSelectedUsers)
            Else
                ReDim Preserve filters(filters.GetUpperBound(0) + 1)
                filters(filters.GetUpperBound(0)) = New InFilterCriteria(oUserField, sSelectedUsers)
            End If
        End If

        ' A one-element sSelectedTypes holding Nothing means no type was chosen, so every type is
        ' kept.
        If Not (sSelectedTypes.GetUpperBound(0) = 0 And sSelectedTypes(0) Is Nothing) Then
            If filters(filters.GetUpperBound(0)) Is Nothing Then
                filters(filters.GetUpperBound(0)) = New InFilterCriteria(oTypeField, sSelectedTypes)
            Else
                ReDim Preserve filters(filters.GetUpperBound(0) + 1)
                filters(filters.GetUpperBound(0)) = New InFilterCriteria(oTypeField, sSelectedTypes)
            End If
        End If

        ' With no limit set, the result is a one-element array whose entry is Nothing, unlike
        ' GetNotesFilter, which returns Nothing itself.
        Return filters

    End Function

    ''' <summary>
    ''' Ignores sSelectedTypes and filters on the one given type; Nothing (no type chosen) adds no
    ''' type criterion, every type, as GetHistoryFilter() does. With dates and users both limited,
    ''' this gives three criteria.
    ''' </summary>
    Public Function GetHistoryFilter(ByVal Type As String) As IFilterCriteria()

        Dim oDateField As HistoryFieldDescriptor = New HistoryFieldDescriptor(HistoryField.Date)
        Dim oTypeField As HistoryFieldDescriptor = New HistoryFieldDescriptor(HistoryField.Type)
        Dim oUserField As HistoryFieldDescriptor = New HistoryFieldDescriptor(HistoryField.LoggedBy)
        ' InFilterCriteria takes an array, so the one type is wrapped in sTypeArray.
        Dim sTypeArray(0) As String
        Dim filters() As IFilterCriteria = New IFilterCriteria(0) {}

        If Not bAllDates Then filters(0) = New DateFilterCriteria(oDateField, dDates(0), dDates(1))

        If Not bAllUsers Then
            If filters(filters.GetUpperBound(0)) Is Nothing Then
                filters(filters.GetUpperBound(0)) = New InFilterCriteria(oUserField, sSelectedUsers)
            Else
                ReDim Preserve filters(filters.GetUpperBound(0) + 1)
                filters(filters.GetUpperBound(0)) = New InFilterCriteria(oUserField, sSelectedUsers)
            End If
        End If

        If Type Is Nothing Then Return filters
        sTypeArray(0) = Type

        If filters(filters.GetUpperBound(0)) Is Nothing Then
            filters(filters.GetUpperBound(0)) = New InFilterCriteria(oTypeField, sTypeArray)
        Else
            ReDim Preserve filters(filters.GetUpperBound(0) + 1)
            filters(filters.GetUpperBound(0)) = New InFilterCriteria(oTypeField, sTypeArray)
        End If

        Return filters

    End Function

    Public Function GetNotesFilter() As IFilterCriteria()

        ' Notes are filtered on their last-modified date, where histories use HistoryField.Date.
        Dim oDateField As NoteFieldDescriptor = New NoteFieldDescriptor(NoteField.LastModified)
        Dim oUserField As NoteFieldDescriptor = New NoteFieldDescriptor(NoteField.LoggedBy)
        Dim sTypeArray(0) As String
        Dim filters() As IFilterCriteria

        ' Notes have no type criterion; with dates and users both unrestricted, no array is built
        ' and Nothing is returned.
        If bAllDates AndAlso bAllUsers Then Return Nothing

        filters = New IFilterCriteria(0) {}

        If Not bAllDates Then filters(0) = New DateFilterCriteria(oDateField, dDates(0), dDates(1))

        If Not bAllUsers Then
            If filters(filters.GetUpperBound(0)) Is Nothing Then
                filters(filters.GetUpperBound(0)) = New InFilterCriteria(oUserField, sSelectedUsers)
            Else
                ReDim Preserve filters(filters.GetUpperBound(0) + 1)
                filters(filters.GetUpperBound(0)) = New InFilterCriteria(oUserField, sSelectedUsers)
            End If
        End If

        Return filters

    End Function

End Module
