Imports Act.Framework.Histories

Public Class frmHistoryTypes

    Private Sub frmHistoryTypes_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim ahtHistoryTypes As HistoryType()
        Dim inti As Integer
        Dim intHT As Integer

        ahtHistoryTypes = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes(False, False)
        cboSent.Items.AddRange(ahtHistoryTypes)
        cboOpened.Items.AddRange(ahtHistoryTypes)
        cboHard.Items.AddRange(ahtHistoryTypes)
        cboSoft.Items.AddRange(ahtHistoryTypes)
        cboSent.DisplayMember = "Name"
        cboOpened.DisplayMember = "Name"
        cboHard.DisplayMember = "Name"
        cboSoft.DisplayMember = "Name"

        'Sent
        intHT = CInt(Plugin.Settings.DatabaseDataFile.GetKeyValue("HistoryTypes", "Sent", "16"))
        For inti = 0 To cboSent.Items.Count - 1
            If CType(cboSent.Items(inti), HistoryType).HistoryTypeId = intHT Then
                cboSent.SelectedIndex = inti
                Exit For
            End If
        Next

        'Opened
        intHT = CInt(Plugin.Settings.DatabaseDataFile.GetKeyValue("HistoryTypes", "Opened", "63"))
        For inti = 0 To cboOpened.Items.Count - 1
            If CType(cboOpened.Items(inti), HistoryType).HistoryTypeId = intHT Then
                cboOpened.SelectedIndex = inti
                Exit For
            End If
        Next

        'Soft
        intHT = CInt(Plugin.Settings.DatabaseDataFile.GetKeyValue("HistoryTypes", "Soft", "63"))
        For inti = 0 To cboSoft.Items.Count - 1
            If CType(cboSoft.Items(inti), HistoryType).HistoryTypeId = intHT Then
                cboSoft.SelectedIndex = inti
                Exit For
            End If
        Next

        'Hard
        intHT = CInt(Plugin.Settings.DatabaseDataFile.GetKeyValue("HistoryTypes", "Hard", "63"))
        For inti = 0 To cboHard.Items.Count - 1
            If CType(cboHard.Items(inti), HistoryType).HistoryTypeId = intHT Then
                cboHard.SelectedIndex = inti
                Exit For
            End If
        Next

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Plugin.Settings.DatabaseDataFile.SetKeyValue("HistoryTypes", "Sent", CStr(CType(cboSent.SelectedItem, HistoryType).HistoryTypeId))
        Plugin.Settings.DatabaseDataFile.SetKeyValue("HistoryTypes", "Opened", CStr(CType(cboOpened.SelectedItem, HistoryType).HistoryTypeId))
        Plugin.Settings.DatabaseDataFile.SetKeyValue("HistoryTypes", "Soft", CStr(CType(cboSoft.SelectedItem, HistoryType).HistoryTypeId))
        Plugin.Settings.DatabaseDataFile.SetKeyValue("HistoryTypes", "Hard", CStr(CType(cboHard.SelectedItem, HistoryType).HistoryTypeId))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
