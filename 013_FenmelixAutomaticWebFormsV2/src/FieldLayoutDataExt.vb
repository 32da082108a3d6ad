' Takes a snapshot of a form's visible field layout (column span, offset, forced new row) and
' later compares it with the current layout, keyed by display name, to detect edits.
' GetFieldLayoutDataExt puts the main-table reference field first, then each non-hidden field.
' HasChanged walks that snapshot and stops at the first mismatch.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Fenmelix.AutomaticWebFormsV2.Design

Public Class FieldLayoutDataExt
    Public Property FieldName As String
    Public Property ForceNewRow As Boolean
    Public Property ColumnSpan As Integer
    Public Property ColumnOffset As Integer
    Public Shared Function GetFieldLayoutDataExt(form As AutoFormV2) As List(Of FieldLayoutDataExt)
        Dim lst = New List(Of FieldLayoutDataExt)
        If form.CustomTableInfo IsNot Nothing AndAlso form.CustomTableInfo.MainTableReferenceFieldSchema IsNot Nothing Then
            lst.Add(GetLayoutData(form.CustomTableInfo.MainTableReferenceFieldSchema))
        End If
        For Each fds In form.FieldDetailsAndSchemas
            If fds.Hidden = False Then
                lst.Add(GetLayoutData(fds))
            End If
        Next
        Return lst
    End Function
    Private Shared Function GetLayoutData(fds As FieldDetailsAndSchema) As FieldLayoutDataExt
        Dim layoutDataExt = New FieldLayoutDataExt
        layoutDataExt.FieldName = fds.DisplayName
        ' Fields without layout data get a span of 12, with offset 0 and no forced new row.
        layoutDataExt.ColumnSpan = 12
        If fds.LayoutData IsNot Nothing Then
            layoutDataExt.ForceNewRow = fds.LayoutData.ForceNewRow
            layoutDataExt.ColumnOffset = fds.LayoutData.ColumnOffset
            layoutDataExt.ColumnSpan = fds.LayoutData.ColumnSpan
        End If
        Return layoutDataExt
    End Function

    Public Function EqualsTo(data As FieldLayoutData)
        ' A field missing from the current dictionary arrives as Nothing and so counts as changed.
        If data Is Nothing Then Return False
        Dim areEquals As Boolean = True
        If Me.ColumnOffset <> data.ColumnOffset Then areEquals = False
        If Me.ColumnSpan <> data.ColumnSpan Then areEquals = False
        If Me.ForceNewRow <> data.ForceNewRow Then areEquals = False
        Return areEquals
    End Function

    Public Shared Function HasChanged(originalList As List(Of FieldLayoutDataExt), currentList As Dictionary(Of String, FieldLayoutData))
        Dim anyChanges As Boolean = False
        ' Only snapshot entries are checked, so keys found only in currentList never register as
        ' changes.
        For i As Integer = 0 To originalList.Count - 1
            Dim originalItem = originalList(i)
            Dim currentItem As FieldLayoutData = Nothing
            ' Display name is the key, so two snapshot fields sharing a name compare against the
            ' same entry.
            If currentList.ContainsKey(originalItem.FieldName) Then
                currentItem = currentList(originalItem.FieldName)
            End If
            If Not originalItem.EqualsTo(currentItem) Then
                anyChanges = True
                Exit For
            End If
        Next

        Return anyChanges
    End Function

End Class
