' Fills a ListView from a scheme. PopulateTableTitles sets an even default width through
' ResizeColumns, adds a column for the reference field and one for each non-Nothing target display
' name, then applies per-user widths stored in the registry. PopulateListviewRow adds one data set
' as a row: the reference value in the first column and the associated values as subitems.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports System.Windows.Forms
Imports Microsoft.Win32

Module modPopulateTable

    ''' <summary>
    ''' Floor for the computed width, so columns on narrow views stay readable.
    ''' </summary>
    Private Const cWidth As Integer = 60

    ''' <summary>
    ''' Shared state: ResizeColumns sets it and PopulateTableTitles reads it when it creates
    ''' columns.
    ''' </summary>
    Public ColWidth As Integer

    Friend Sub PopulateTableTitles(ByVal lvw As ListView, ByVal Scheme As clsScheme, ByVal OriginalReferenceFieldName As String)
        Dim DisplayNames() As String = Scheme.GetTargetFieldDisplayNames()

        ' This runs before Columns.Clear, so what matters here is the ColWidth it leaves behind
        ' for the new columns.
        ResizeColumns(lvw, Scheme)

        lvw.Columns.Clear()
        If Not Scheme.ReferenceField Is Nothing Then
            lvw.Columns.Add(Scheme.ReferenceField.DisplayName, ColWidth, HorizontalAlignment.Left)
        End If
        For i As Integer = 0 To DisplayNames.GetUpperBound(0)
            If Not DisplayNames(i) Is Nothing Then
                lvw.Columns.Add(DisplayNames(i), ColWidth, HorizontalAlignment.Left)
            End If
        Next

        Using rgApp As RegistryKey = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application")
        For i As Integer = 0 To lvw.Columns.Count - 1
            ' Registry value names join the reference field name with the column index, for
            ' example ColWidthCity0. Missing or non-numeric values keep the default width.
            Dim sTemp As String = CType(rgApp.GetValue("ColWidth" & OriginalReferenceFieldName & i), String)
            If Not sTemp Is Nothing Then
                If IsNumeric(sTemp) Then lvw.Columns(i).Width = CType(sTemp, Integer)
            End If
        Next
        End Using
    End Sub

    Friend Sub ResizeColumns(ByVal lvw As ListView, ByVal Scheme As clsScheme)
        If (Not lvw Is Nothing) AndAlso (Not Scheme Is Nothing) Then
            ' The divisor is the target count plus one for the reference column. With a width of
            ' 424 and three target names (upper bound 2), the result is (424-24)/4 = 100. With a
            ' width of 200, it is 44, which is then raised to 60.
            ColWidth = CType((lvw.Width - 24) / (Scheme.GetTargetFieldDisplayNames.GetUpperBound(0) + 2), Integer)
            If ColWidth < cWidth Then ColWidth = cWidth

            For i As Integer = 0 To lvw.Columns.Count - 1
                lvw.Columns(i).Width = ColWidth
            Next
        End If
    End Sub

    Friend Sub PopulateListviewRow(ByVal lvw As ListView, ByVal ds As clsDataSet, ByVal WithSubitems As Boolean)
        If ds Is Nothing Then Exit Sub

        ' --- Populate Reference value
        Dim lvi As New ListViewItem(ds.ReferenceValue)

        If WithSubitems Then
            ' --- Populate Associated values
            Dim AssociatedValues() As String = ds.GetAssociatedValues()
            If Not AssociatedValues Is Nothing Then


                Dim j = AssociatedValues.GetUpperBound(0)
                ' Associated values past index Columns.Count - 1 are dropped instead of adding
                ' subitems for columns that do not exist.
                If AssociatedValues.GetUpperBound(0) > (lvw.Columns.Count - 1) Then
                    j = lvw.Columns.Count - 1
                End If

                For i As Integer = 0 To j
                    lvi.SubItems.Add(AssociatedValues(i))
                Next
            End If
        End If

        lvw.Items.Add(lvi)
    End Sub

End Module
