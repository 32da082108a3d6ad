''' <summary>
''' Edits the Medium and High alert limits (days in the stage) of the stage chosen in the alert
''' manager; OK hands them back as ReturnedValue.
''' </summary>
Public Class frmAlert
    Inherits Form

    ''' <summary>
    ''' Stays Nothing unless OK was clicked, so a caller can rely on it only when the dialog ends
    ''' with OK.
    ''' </summary>
    Public ReturnedValue As StageAlerts
    ''' <summary>
    ''' The limits passed in are only read here, for the stage name and the starting values; they
    ''' are never changed.
    ''' </summary>
    Private ReadOnly _alerts As StageAlerts
    ''' <summary>
    ''' The range is 0 to 9999 days, and 0 means no limit at this level; setting Value outside that
    ''' range throws ArgumentOutOfRangeException.
    ''' </summary>
    Private ReadOnly udMedium As New NumericUpDown With {.Name = "udMedium", .Location = New Point(120, 40), .Maximum = 9999}
    Private ReadOnly udHigh As New NumericUpDown With {.Name = "udHigh", .Location = New Point(120, 70), .Maximum = 9999}
    Private WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(120, 106)}
    ''' <summary>
    ''' Its DialogResult closes the form without filling ReturnedValue; OK has no DialogResult, so
    ''' its Click handler sets the result.
    ''' </summary>
    Private ReadOnly btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(200, 106), .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal alerts As StageAlerts)
        _alerts = alerts
        Text = ThisAddon.Name
        ClientSize = New Size(290, 142)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Controls.AddRange(New Control() {New Label With {.Text = alerts.Stage.Name, .Location = New Point(12, 12), .AutoSize = True},
                                         New Label With {.Text = "Medium (days):", .Location = New Point(12, 42), .AutoSize = True}, udMedium,
                                         New Label With {.Text = "High (days):", .Location = New Point(12, 72), .AutoSize = True}, udHigh, btnOK, btnCancel})
        udMedium.Value = alerts.GetAlert(Alert.AlertLevelEnum.Medium).DaysPassed
        udHigh.Value = alerts.GetAlert(Alert.AlertLevelEnum.High).DaysPassed
        CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Builds a new StageAlerts for the same stage, so the object passed in keeps its old
        ' limits.
        ReturnedValue = New StageAlerts(_alerts.Stage)
        ReturnedValue.AddAlerts({New Alert(Alert.AlertLevelEnum.Medium, CInt(udMedium.Value)), New Alert(Alert.AlertLevelEnum.High, CInt(udHigh.Value))})
        ' Setting DialogResult on a modal form closes it, and this happens after ReturnedValue is
        ' filled.
        DialogResult = DialogResult.OK
    End Sub
End Class
