' Drives numbering from one table's window. It lists the table's autonumbers from
' AutonumberManager and hands the selected one to WriteAutoNumber for the current record, or to
' frmProgressBar for the current lookup. It also stores the troubleshooting choice. The list is
' reloaded from the INI file after the list window or a lookup run closes, because those can
' change autonumbers. Populate reselects by name, because each reload builds new objects.
Imports Fenmelix.ACTExpo

''' <summary>
''' The main window of a table: its autonumbers (the list window adds, edits and deletes them), the
''' current record or every record of the current lookup numbered with the one chosen, and the
''' troubleshooting setting (writes through the field monitor or classic).
''' </summary>
Public Class frmMain
    Inherits Form

    Private ReadOnly _Table As ACTFunctions.TableType
    ''' <summary>
    ''' DisplayMember "Name" shows each bound Autonumber by its name.
    ''' </summary>
    Friend WithEvents lstAutonumbers As New ListBox With {.Name = "lstAutonumbers", .DisplayMember = "Name", .Bounds = New Rectangle(12, 30, 230, 160)}
    Friend WithEvents btnList As New Button With {.Name = "btnList", .Text = "Autonumbers...", .Bounds = New Rectangle(250, 30, 170, 23)}
    Friend WithEvents btnRecord As New Button With {.Name = "btnRecord", .Text = "Number the current record", .Bounds = New Rectangle(250, 59, 170, 23)}
    Friend WithEvents btnLookup As New Button With {.Name = "btnLookup", .Text = "Number the current lookup", .Bounds = New Rectangle(250, 88, 170, 23)}
    Friend WithEvents btnTroubleshooting As New Button With {.Name = "btnTroubleshooting", .Text = "Troubleshooting...", .Bounds = New Rectangle(250, 117, 170, 23)}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(345, 198, 75, 23)}

    Public Sub New(ByVal Table As ACTFunctions.TableType)
        _Table = Table
        Text = Plugin.ThisAddon.Name & " - " & Table.ToString()
        ClientSize = New Size(432, 232)
        FormBorderStyle = FormBorderStyle.FixedDialog
        CancelButton = btnClose
        Controls.AddRange(New Control() {New Label With {.Text = "Autonumbers:", .Bounds = New Rectangle(12, 10, 230, 16)}, lstAutonumbers, btnList, btnRecord, btnLookup, btnTroubleshooting, btnClose})
        Populate(Nothing)
    End Sub

    Private Sub Populate(ByVal selected As String)
        Dim list = AutonumberManager.GetAutonumbers(_Table)
        lstAutonumbers.DataSource = list
        ' FindIndex gives -1 when selected is Nothing or the name is gone, and then the selection
        ' is left as binding set it.
        Dim i = list.FindIndex(Function(a) a.Name = selected)
        If i >= 0 Then lstAutonumbers.SelectedIndex = i
        ' With no autonumbers both numbering buttons are disabled, so neither can run without
        ' something to number with.
        btnRecord.Enabled = list.Count > 0
        btnLookup.Enabled = list.Count > 0
    End Sub

    Private Function Selected() As Autonumber
        Return TryCast(lstAutonumbers.SelectedItem, Autonumber)
    End Function

    Private Sub btnList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnList.Click
        ' The window opens on the current selection, which may be Nothing.
        Using frm As New frmAutoNumbersList(_Table, Selected())
            frm.ShowDialog()
        End Using
        ' The name is read after the window closes, from the object still selected here; "?."
        ' gives Nothing when nothing was selected.
        Populate(Selected()?.Name)
    End Sub

    Private Sub btnRecord_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecord.Click
        Dim an = Selected()
        If an Is Nothing Then Return
        ' The prompt follows PromptManual and counts as off when the table has no entry; a Nothing
        ' result is reported as a filled field.
        If WriteAutoNumber(an, ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL), AutomationManager.PromptManual.ContainsKey(_Table) AndAlso AutomationManager.PromptManual(_Table)) Is Nothing Then
            MessageBox.Show("Nothing was written: the field is already filled.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnLookup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLookup.Click
        Dim an = Selected()
        If an Is Nothing Then Return
        Using frm As New frmProgressBar(an, ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL), _Table)
            frm.ShowDialog()
        End Using
        ' The run may have moved the counter on, so the list is reloaded and the same autonumber
        ' reselected by name.
        Populate(an.Name)
    End Sub

    Private Sub btnTroubleshooting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTroubleshooting.Click
        Using frm As New frmTroubleshooting()
            ' The method is stored only on OK; closing any other way keeps the previous setting.
            If frm.ShowDialog() = DialogResult.OK Then Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.UPDATEMETHOD_ISMONITOR, frm.UpdateThroughMonitor)
        End Using
    End Sub
End Class
