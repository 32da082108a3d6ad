' Shows two date boxes and, on OK, sets the banner colour of every activity in that date range
' whose scheme key has an entry in dicColors. ColorKey turns each activity into a key, using the
' shared currentColorCodeType, which also picks the wording of the prompt. Both
' currentColorCodeType and dicColors must be filled before the window is shown. The colour is
' written and saved only when it actually changes. The message at the end counts only those
' changed activities.
Imports Act.Framework.Activities

''' <summary>
''' "Existing activities" of the main window: gives the activities already scheduled between two
''' dates the colour of the current scheme (by type, priority or scheduled-for user).
''' </summary>
Public Class frmExisting
    Inherits Form

    Friend WithEvents txtFrom As New TextBox With {.Name = "txtFrom", .Location = New Point(60, 36), .Width = 120}
    Friend WithEvents txtTo As New TextBox With {.Name = "txtTo", .Location = New Point(230, 36), .Width = 120}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(194, 76)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(276, 76), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = ThisAddon.Name
        ClientSize = New Size(364, 111)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ' The scheme's enum name is shown with its underscores turned into spaces, so
        ' Activity_Type reads "Activity Type".
        Controls.Add(New Label With {.Text = String.Format("Color the activities scheduled in these dates by {0}:", currentColorCodeType.ToString.Replace("_", " ")), .Location = New Point(12, 12), .AutoSize = True})
        Controls.Add(New Label With {.Text = "From:", .Location = New Point(12, 40), .AutoSize = True})
        Controls.Add(New Label With {.Text = "To:", .Location = New Point(196, 40), .AutoSize = True})
        Controls.AddRange(New Control() {txtFrom, txtTo, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
        ' The default range runs from one year before today to one year after. ToShortDateString,
        ' IsDate and CDate all use the current culture, so the boxes round-trip.
        txtFrom.Text = Today.AddYears(-1).ToShortDateString()
        txtTo.Text = Today.AddYears(1).ToShortDateString()
    End Sub

    ''' <summary>The scheme's key of an activity: its type's, priority's or user's name.</summary>
    Private Shared Function ColorKey(ByVal acty As Activity) As String
        Select Case currentColorCodeType
            Case frmSettings.ColorCodeTypeEnum.Activity_Type
                ' The ?. gives Nothing when no type is found for the activity, and btnOK_Click
                ' skips activities whose key is Nothing.
                Return ACTAPPL.ActFramework.Activities.GetActivityType(acty.ActivityTypeId)?.Name
            Case frmSettings.ColorCodeTypeEnum.Priority
                Return acty.Priority?.Name
            Case frmSettings.ColorCodeTypeEnum.User
                Return acty.ScheduledFor
        End Select
        ' Any other scheme value yields no key, so no activity is coloured.
        Return Nothing
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The dialog stays open until both boxes parse as dates.
        If Not IsDate(txtFrom.Text) OrElse Not IsDate(txtTo.Text) Then
            MessageBox.Show("Enter the first and the last date.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim count = 0
        ' .Date drops any time part typed into either box before the range is queried.
        For Each acty As Activity In ACTAPPL.ActFramework.Activities.GetActivities(CDate(txtFrom.Text).Date, CDate(txtTo.Text).Date)
            Dim key = ColorKey(acty)
            ' Colours are compared by ToArgb because Color equality also compares names. A named
            ' colour and an unnamed colour with the same ARGB therefore count as equal and are
            ' left untouched.
            If key IsNot Nothing AndAlso dicColors.ContainsKey(key) AndAlso acty.BannerColor.ToArgb() <> dicColors(key).ToArgb() Then
                acty.BannerColor = dicColors(key)
                acty.Update()
                count += 1
            End If
        Next
        MessageBox.Show(String.Format("{0} activities were colored.", count), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Setting DialogResult closes the modal dialog once the count has been shown.
        DialogResult = DialogResult.OK
    End Sub
End Class
