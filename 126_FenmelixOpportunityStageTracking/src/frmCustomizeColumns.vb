' Lets the user pick and order the columns to display by moving fields between a source list and a
' target list, then saves the chosen display names as one comma-separated private setting. Load
' fills the target with the columns shown now and the source with the other available ones. OK
' builds the string in target order.
Imports System.Collections.Generic
Public Class frmCustomizeColumns
    Friend lstFields As List(Of ACTExpo.CustomDatabase.CustomField)
    Private Sub frmCustomizeColumns_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each f As ACTExpo.CustomDatabase.CustomField In Plugin.columnsToBeDisplayed
            SelectComboNotSorted1.lstTarget.Items.Add(f)
        Next
        For i As Integer = 0 To Plugin.ColumnsAvailableToBeDisplayed.Count - 1
            ' Skips fields already in the target so that none appears in both lists.
            If SelectComboNotSorted1.lstTarget.Items.Contains(Plugin.ColumnsAvailableToBeDisplayed.Item(i)) = False Then
                SelectComboNotSorted1.lstSource.Items.Add(Plugin.ColumnsAvailableToBeDisplayed.Item(i))
            End If
        Next
        ' Both lists show each field by its DisplayName.
        SelectComboNotSorted1.DisplayMember = "DisplayName"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim a As String = Nothing
        Dim i As Integer
        For i = 0 To SelectComboNotSorted1.lstTarget.Items.Count - 1
            Dim f As ACTExpo.CustomDatabase.CustomField = CType(SelectComboNotSorted1.lstTarget.Items.Item(i), ACTExpo.CustomDatabase.CustomField)
            a = a & f.DisplayName & ","
        Next i
        ' Strips the trailing comma, so "Name,Stage," becomes "Name,Stage". With an empty target,
        ' a stays Nothing, which VB treats as equal to String.Empty, so nothing is cut and Nothing
        ' is saved.
        If a <> String.Empty Then
            a = a.Substring(0, a.Length - 1)
        End If
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.COLUMNS, a, ACTExpo.ApplicationSettings.Location.Private)
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
