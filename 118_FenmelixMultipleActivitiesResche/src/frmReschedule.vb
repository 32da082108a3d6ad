Imports Act.Framework.Activities

Public Class frmReschedule

    ''' <summary>
    ''' Each activity in this list is changed and saved through Update.
    ''' </summary>
    Private _lst As List(Of Activity)

    Public Sub New(lst As List(Of Activity))

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _lst = lst

    End Sub

    Private Sub frmReschedule_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub


    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Dim countSkipped As Integer
        Dim newDate As Date

        If rbDateToday.Checked Then
            newDate = DateValue(Now)
            If rbTimeSame.Checked Then
                OnlyChangeDate(newDate, countSkipped)
            Else
                ' Only the picker's hour and minute are used; its date part is ignored.
                newDate = newDate.AddHours(dtTime.Value.Hour)
                newDate = newDate.AddMinutes(dtTime.Value.Minute)
                ChangeDateAndTime(newDate, countSkipped)
            End If
        ElseIf rbDateTomorrow.Checked Then
            newDate = DateValue(Now.AddDays(1))
            If rbTimeSame.Checked Then
                OnlyChangeDate(newDate, countSkipped)
            Else
                newDate = newDate.AddHours(dtTime.Value.Hour)
                newDate = newDate.AddMinutes(dtTime.Value.Minute)
                ChangeDateAndTime(newDate, countSkipped)
            End If
        ElseIf rbDateCustom.Checked Then
            newDate = DateValue(dtNewDate.Value)
            If rbTimeSame.Checked Then
                OnlyChangeDate(newDate, countSkipped)
            Else
                newDate = newDate.AddHours(dtTime.Value.Hour)
                newDate = newDate.AddMinutes(dtTime.Value.Minute)
                ChangeDateAndTime(newDate, countSkipped)
            End If

        End If

        ' Nothing is shown when no activity was skipped.
        Select Case countSkipped
            Case = 1
                MessageBox.Show("1 recurring activity skipped.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Case > 1
                MessageBox.Show(CStr(countSkipped) & " recurring activities skipped.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        End Select

        ' Setting DialogResult closes the modal dialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub OnlyChangeDate(newDate As Date, ByRef countSkipped As Integer)
        For Each act As Activity In _lst
            ' Recurring activities are counted and left unchanged.
            If act.IsRecurringEvent OrElse act.RecurCount > 0 Then
                countSkipped += 1
            Else
                ' DurationValue is treated as ticks (10,000,000 per second), so 18,000,000,000
                ' becomes 30 minutes; the divisor 600,000,000 still fits in an Integer.
                Dim durMinutes As Long = act.DurationValue / (10000000 * 60)
                ' The old time must be read before StartTime is overwritten; only its hour and
                ' minute are carried over.
                Dim timeOnly As Date = TimeValue(act.StartTime)
                act.StartTime = newDate
                act.StartTime = act.StartTime.AddHours(timeOnly.Hour)
                act.StartTime = act.StartTime.AddMinutes(timeOnly.Minute)
                ' End is rebuilt from the new start so the duration stays the same.
                act.EndTime = act.StartTime.AddMinutes(durMinutes)
                act.Update()
            End If
        Next

    End Sub

    Private Sub ChangeDateAndTime(newDate As Date, ByRef countSkipped As Integer)
        For Each act As Activity In _lst
            If act.IsRecurringEvent OrElse act.RecurCount > 0 Then
                countSkipped += 1
            Else
                Dim durMinutes As Long = act.DurationValue / (10000000 * 60)
                act.StartTime = newDate
                act.EndTime = act.StartTime.AddMinutes(durMinutes)
                act.Update()
            End If
        Next
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click

        Dim f As New Fenmelix.ACTExpo.Forms.FormAboutFree(Plugin.ThisAddon)
        f.ShowDialog()

    End Sub

    Private Sub dtNewDate_ValueChanged(sender As Object, e As EventArgs) Handles dtNewDate.ValueChanged

        ' Picking a date selects the custom-date option.
        rbDateCustom.Checked = True

    End Sub

    Private Sub rbDateToday_CheckedChanged(sender As Object, e As EventArgs) Handles rbDateToday.CheckedChanged

        If rbDateToday.Checked Then
            dtTime.Value = GetNow()
        End If
    End Sub

    Private Function GetNow() As Date

        Dim d As Date
        d = DateValue(Now)
        Dim diffM As Integer
        diffM = DateDiff(DateInterval.Minute, d, Now)
        ' Rounds up to the next 5-minute mark, always moving forward: 10:07 gives 10:10, and 10:05
        ' also gives 10:10.
        diffM -= diffM Mod 5
        d = d.AddMinutes(diffM + 5)
        Return d

    End Function

    Private Sub rbDateTomorrow_CheckedChanged(sender As Object, e As EventArgs) Handles rbDateTomorrow.CheckedChanged

        If rbDateTomorrow.Checked Then
            dtTime.Value = DateValue(Now.AddDays(1)).AddHours(9)
        End If

    End Sub

    Private Sub rbDateCustom_CheckedChanged(sender As Object, e As EventArgs) Handles rbDateCustom.CheckedChanged

        If rbDateCustom.Checked Then
            dtTime.Value = DateValue(Now).AddHours(9)
        End If
    End Sub
End Class
