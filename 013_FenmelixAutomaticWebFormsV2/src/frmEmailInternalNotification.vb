''' <summary>
''' Edits the internal e-mail notification settings of one web form at a time, in a dialog opened
''' from the main window. On load it copies the main window's AutoFormV2 entries into its own combo
''' box and selects the same one, which fetches that form's settings from the service client into
''' the controls. Change handlers mark the settings dirty once loading is over. Switching forms
''' while dirty offers to save first, and OK saves through the service client. The load, switch and
''' save paths share bDirty, curForm and emNotification.
''' </summary>
Public Class frmEmailInternalNotification

    Dim curForm As AutoForms.AutoFormV2
    Dim emNotification As AutoForms.EmailNotification
    Dim _frmMain As frmMain
    Dim bDirty As Boolean
    ''' <summary>
    ''' Starts True so that control changes made during Load do not mark the settings dirty. The
    ''' Load handler clears it at its end.
    ''' </summary>
    Dim bLoading As Boolean = True

    Public Sub New(ByVal frm As frmMain)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _frmMain = frm
    End Sub

    Private Sub frmEmailNotification_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim frm As Object
        For Each frm In _frmMain.cboForms.Items
            If TypeOf frm Is AutoForms.AutoFormV2 Then
                cboForms.Items.Add(frm)
            End If
        Next

        cboForms.DisplayMember = "DisplayName"

        ' Setting the selection raises SelectedIndexChanged, which fetches that form's settings
        ' while bLoading is still True.
        cboForms.SelectedItem = _frmMain.cboForms.SelectedItem

        bLoading = False

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Save()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cboForms_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As EventArgs) Handles cboForms.SelectedIndexChanged
        ' This check also ends the re-entrant call raised when a failed save selects curForm again
        ' below, so the unsaved edits stay on screen.
        If cboForms.SelectedItem Is curForm Then Exit Sub
        If bDirty Then
            If MessageBox.Show("Do you want to save your changes?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                Save()
                ' Save leaves bDirty True when the service call throws or returns False, so the
                ' switch is undone.
                If bDirty Then
                    cboForms.SelectedItem = curForm
                    Exit Sub
                End If
                ' Saving here only stores the previous form's settings; the dialog stays open.
                Me.DialogResult = DialogResult.None
            End If
        End If
        curForm = DirectCast(cboForms.SelectedItem, AutoForms.AutoFormV2)

        Try
            emNotification = Plugin.ServiceClient.GetEmailNotification(DirectCast(cboForms.SelectedItem, AutoForms.AutoFormV2).ID, Plugin.CustomerUser.APIKey)
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex, False)
            ' After a connection error, the controls fall back to the defaults below, as if no
            ' notification were stored.
            emNotification = Nothing
        End Try


        If emNotification IsNot Nothing Then
            txtEmail.Text = emNotification.Email
            rbSendWithData.Checked = emNotification.WithData
            rbSendWithoutData.Checked = Not emNotification.WithData
            rbHtml.Checked = emNotification.Html
            chkUseLabels.Checked = emNotification.UseLabelsInsteadOfFieldNames
        Else
            txtEmail.Text = ""
            rbSendWithoutData.Checked = True
            rbText.Checked = True
            chkUseLabels.Checked = False
        End If
        ' Filling the controls above fires their change handlers, which set bDirty once loading is
        ' over. Clearing it here makes the freshly shown values count as unchanged.
        bDirty = False
    End Sub

    Private Sub Save()
        If curForm Is Nothing Then Return
        ' A new object is built from the controls on each save, so it carries only what the dialog
        ' shows.
        emNotification = New AutoForms.EmailNotification()

        emNotification.Email = txtEmail.Text
        emNotification.WithData = rbSendWithData.Checked
        emNotification.Html = rbHtml.Checked
        emNotification.UseLabelsInsteadOfFieldNames = chkUseLabels.Checked

        ' Stays False when SetEmailNotification throws, which leads to the error message.
        Dim success As Boolean

        Try
            success = Plugin.ServiceClient.SetEmailNotification(curForm.ID, Plugin.CustomerUser.APIKey, emNotification)
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex, False)
        End Try

        If success Then
            bDirty = False
            MessageBox.Show("Your e-mail notification settings have been successfully updated on service.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Setting DialogResult closes a modal dialog, so it closes only on success. A save
            ' made on a form switch puts it back, so the dialog stays open.
            Me.DialogResult = DialogResult.OK
        Else
            MessageBox.Show("Unable to update your e-mail notification settings on service.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub txtEmail_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtEmail.TextChanged
        If Not bLoading Then bDirty = True
    End Sub

    Private Sub rbSendWithoutData_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbSendWithoutData.CheckedChanged, rbHtml.CheckedChanged
        If Not bLoading Then bDirty = True
    End Sub

    Private Sub rbSendWithData_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbSendWithData.CheckedChanged
        If Not bLoading Then bDirty = True
    End Sub

    Private Sub chkUseLabels_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseLabels.CheckedChanged
        ' Ticking the box also selects the with-data option. Unticking it changes no other
        ' control.
        If chkUseLabels.Checked AndAlso Not rbSendWithData.Checked Then
            rbSendWithData.Checked = True
        End If
        If Not bLoading Then bDirty = True
    End Sub
End Class
