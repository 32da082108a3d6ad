' 012's frmOptinSettings.vb, for the second generation's forms (AutoFormV2).
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Public Class frmOptinSettings
    Dim _frmMain As frmMain
    Dim bLoading As Boolean = True
    Dim bDirty As Boolean
    Dim currentForm As AutoFormV2
    Public Sub New(ByVal form As frmMain)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _frmMain = form
    End Sub

    Private Sub frmOptinSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'populate the list of forms for which the user can set email peering:

        For Each item As Object In _frmMain.cboForms.Items
            ' Only AutoFormV2 items are copied, so the cast in cboForms_SelectedIndexChanged can
            ' rely on it.
            If TypeOf item Is AutoFormV2 Then

                cboForms.Items.Add(item)
            End If
        Next
        Dim activityTypes As Act.Framework.Activities.ActivityType() = ACTAPPL.ActFramework.Activities.GetActivityTypes(False)
        cboForms.DisplayMember = "DisplayName"
        ' This fires SelectedIndexChanged while bLoading is still True, so the radio changes it
        ' makes during loading do not set bDirty.
        cboForms.SelectedItem = _frmMain.cboForms.SelectedItem
        bLoading = False

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Save(True)
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        Dim form As New frmEmailToSubmitter(currentForm, CType(btnEdit.Tag, EmailToSubmitterData))
        If form.ShowDialog() = Windows.Forms.DialogResult.OK Then
            btnEdit.Tag = form.returnedEmailSettingsData
            ' Selecting double opt-in here goes through the Pro check in rbRegular_CheckedChanged.
            rbDouble.Checked = True


        End If
    End Sub


    Private Sub cboForms_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForms.SelectedIndexChanged

        If cboForms.SelectedItem Is currentForm Then Exit Sub
        ' This runs before currentForm is replaced, so Save(False) writes the settings of the
        ' previously selected form.
        If bDirty Then
            Dim A As Windows.Forms.DialogResult = Windows.Forms.MessageBox.Show("Do you want to save your changes?", ThisAddon.Name, Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button1)
            If A = Windows.Forms.DialogResult.Yes Then
                Save(False)
                If bDirty Then
                    cboForms.SelectedItem = currentForm
                    Exit Sub
                End If
            End If

        End If

        currentForm = CType(cboForms.SelectedItem, AutoFormV2)
        If currentForm.DoubleOptinSettings IsNot Nothing Then
            If currentForm.DoubleOptinSettings.Data IsNot Nothing Then
                'load current settings in the form, if any exists:

                btnEdit.Tag = currentForm.DoubleOptinSettings.Data.EmailToSubmitterData
                rbDouble.Checked = True
                btnHTMLThankYou.Tag = currentForm.DoubleOptinSettings.Data.ThankYouMessage
            Else
                btnEdit.Tag = Nothing
                rbRegular.Checked = True
            End If
        Else
            btnEdit.Tag = Nothing
            rbRegular.Checked = True
            ' A default message lets the empty check in Save pass if the user switches to double
            ' opt-in without editing it.
            btnHTMLThankYou.Tag = "Your subscription is not complete yet!<br/>Please check the message we just sent you.<br/>It contains a link you need to click to confirm your subscription.<br/>Make sure you check your Spam folder if you can't find it in your Inbox."
        End If

        bDirty = False
    End Sub
    Private Sub Save(ByVal close As Boolean)

        If currentForm Is Nothing Then Return

        If rbDouble.Checked Then
            If btnEdit.Tag Is Nothing Then
                Windows.Forms.MessageBox.Show("You need to define the e-mail settings!", ThisAddon.Name, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                btnEdit.Focus()
                Return
            End If

            ' CStr of a Nothing tag gives an empty string, so a missing message counts as empty.
            If Trim(CStr(btnHTMLThankYou.Tag)) = String.Empty Then
                Windows.Forms.MessageBox.Show("You need to enter a Thank you Message!", ThisAddon.Name, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                btnHTMLThankYou.Focus()
                Return
            End If

        End If

        ' For regular opt-in, Data stays Nothing.
        Dim curvalue As DoubleOptInSettings = New DoubleOptInSettings()
        curvalue.FormID = currentForm.ID
        Dim response As Boolean
        If rbDouble.Checked Then
            Dim curValue2 As DoubleOptInData = New DoubleOptInData()
            curValue2.EmailToSubmitterData = CType(btnEdit.Tag, EmailToSubmitterData)
            curValue2.ThankYouMessage = btnHTMLThankYou.Tag
            curvalue.Data = curValue2
        End If
        Try
            response = ServiceClient.SetDoubleOptInSettings(currentForm.ID, Plugin.CustomerUser.APIKey, curvalue)
        Catch ex As Exception
            TreatConnectionIssues(ex)
        End Try
        ' If the call threw, response is still False, so the failure message follows
        ' TreatConnectionIssues.
        If response = True Then
            bDirty = False
            Windows.Forms.MessageBox.Show("Your opt-in settings have been successfully updated on AutomaticWebForms.com server!", ThisAddon.Name, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
            'update local object:
            currentForm.DoubleOptinSettings = ServiceClient.GetDoubleOptInSettings(currentForm.ID, Plugin.CustomerUser.APIKey)
            ' With close False, as after a form switch, the dialog stays open.
            If close = True Then
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            Windows.Forms.MessageBox.Show("Unable to update your opt-in settings on AutomaticWebForms.com server!", ThisAddon.Name, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Radio buttons in the same container uncheck each other, so this handler also runs when
    ''' rbDouble is checked. Accounts that are not Pro are switched back to regular opt-in, which
    ''' runs this handler again.
    ''' </summary>
    Private Sub rbRegular_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbRegular.CheckedChanged
        If rbDouble.Checked Then
            If CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Pro Then
                gbDoubleOptinSettings1.Enabled = rbDouble.Checked
            Else
                rbRegular.Checked = True
                Windows.Forms.MessageBox.Show("This feature requires a subscription to our Pro plan!", ThisAddon.Name, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            End If
        End If
        If bLoading = False Then
            bDirty = True
        End If
    End Sub

    Private Sub btnHTMLThankYou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTMLThankYou.Click
        Dim form As New frmHTMLEditor(CType(btnHTMLThankYou.Tag, String), "Edit Thank You Message")
        If form.ShowDialog = Windows.Forms.DialogResult.OK Then
            btnHTMLThankYou.Tag = form.ReturnedText
        End If
    End Sub

End Class
