''' <summary>
''' Lets the user pick either the last note or a date range with a sort order, and returns the
''' choice as a NoteFilterDetails in NoteFilter. Load restores the previous choices from per-user
''' settings. btnOK checks the input and builds the filter. FormClosing writes the current choices
''' back for next time. Load and FormClosing store the date-range radio buttons by their position in
''' rbList, so both depend on that list keeping the same order.
''' </summary>
Public Class frmSelectDate
    ''' <summary>
    ''' Result of the dialog; this form assigns it only in btnOK_Click, after the date check passes.
    ''' </summary>
    Friend NoteFilter As NoteFilterDetails
    ''' <summary>
    ''' A button's index in this list is the value saved as LAST_SELECTIONRANGE_TYPE.
    ''' </summary>
    Private rbList As List(Of RadioButton)

    Private Sub frmSelectDate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cboSort.SelectedIndex = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LAST_SORTORDER, ACTExpo.ApplicationSettings.Location.USER)

        ' Order matters: a saved index of 4 selects rbYesterday, so reordering this list changes
        ' what stored settings mean.
        rbList = New List(Of RadioButton) From {rbToday, rbCurrentWeek, rbCurrentMonth, rbCurrentQuarter, rbYesterday, rbLastWeek, rbLastMonth, rbLastQuarter, rbSpecific}
        Dim index As Integer = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LAST_SELECTIONRANGE_TYPE, ACTExpo.ApplicationSettings.Location.USER)
        rbList(index).Checked = True

        ' Defaults are To today and From one month earlier, kept when no From date was saved.
        dtTo.Value = Now.Date
        dtFrom.Value = Now.Date.AddMonths(-1)
        Dim val As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LAST_SELECTIONRANGE_FROM, ACTExpo.ApplicationSettings.Location.USER)
        If val <> String.Empty Then
            ' A saved value that fails to parse is ignored, so From keeps the one-month-back
            ' default.
            Try
                dtFrom.Value = DateTime.Parse(val)
            Catch ex As Exception
            End Try
        End If

        rbLastNote.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LAST_ISLASTNOTE, ACTExpo.ApplicationSettings.Location.USER)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Only the specific-dates range uses both pickers, so the order check applies only there;
        ' equal dates pass.
        If rbSpecific.Checked AndAlso dtTo.Value < dtFrom.Value Then
            MessageBox.Show("The To Date needs to be after the From date!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        If rbLastNote.Checked Then
            ' The last-note case uses the parameterless constructor, so no range or sort order is
            ' passed.
            NoteFilter = New NoteFilterDetails
        Else
            NoteFilter = New NoteFilterDetails(GetDateRangeType(), New SelectionRange(dtFrom.Value, dtTo.Value), cboSort.SelectedIndex)
        End If

        ' Setting DialogResult closes the modal form, which raises FormClosing and saves the
        ' choices.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Maps the checked date-range button to the framework's range value; rbLastNote is not checked
    ''' here.
    ''' </summary>
    Private Function GetDateRangeType() As Act.Framework.DateFilterCriteria.DateRange
        If rbToday.Checked Then Return Act.Framework.DateFilterCriteria.DateRange.TODAY
        If rbYesterday.Checked Then Return Act.Framework.DateFilterCriteria.DateRange.YESTERDAY
        If rbCurrentWeek.Checked Then Return Act.Framework.DateFilterCriteria.DateRange.CURRENT_WEEK
        If rbCurrentMonth.Checked Then Return Act.Framework.DateFilterCriteria.DateRange.CURRENT_MONTH
        If rbCurrentQuarter.Checked Then Return Act.Framework.DateFilterCriteria.DateRange.CURRENT_QUARTER
        If rbLastWeek.Checked Then Return Act.Framework.DateFilterCriteria.DateRange.LAST_WEEK
        If rbLastMonth.Checked Then Return Act.Framework.DateFilterCriteria.DateRange.LAST_MONTH
        If rbLastQuarter.Checked Then Return Act.Framework.DateFilterCriteria.DateRange.LAST_QUARTER
        If rbSpecific.Checked Then Return Act.Framework.DateFilterCriteria.DateRange.SPECIFIC_DATES

    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Runs on every close, including Cancel, so the choices are kept even when the dialog is
    ''' dismissed.
    ''' </summary>
    Private Sub frmSelectDate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_ISLASTNOTE, rbLastNote.Checked, ACTExpo.ApplicationSettings.Location.USER)

        For i = 0 To rbList.Count - 1
            If rbList(i).Checked Then
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_SELECTIONRANGE_TYPE, i, ACTExpo.ApplicationSettings.Location.USER)
            End If
        Next

        ' From is saved in a fixed invariant format so that Load can parse it back.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_SELECTIONRANGE_FROM, dtFrom.Value.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ACTExpo.ApplicationSettings.Location.USER)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_SORTORDER, cboSort.SelectedIndex, ACTExpo.ApplicationSettings.Location.USER)

    End Sub

    ''' <summary>
    ''' Enables GroupBox1 only while rbDateRange is checked; it is re-evaluated whenever rbLastNote
    ''' changes.
    ''' </summary>
    Private Sub rbLastNote_CheckedChanged(sender As Object, e As EventArgs) Handles rbLastNote.CheckedChanged
        GroupBox1.Enabled = rbDateRange.Checked
    End Sub
End Class
