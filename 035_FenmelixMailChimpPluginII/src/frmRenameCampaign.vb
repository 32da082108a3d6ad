' Lets the user rename a mailing campaign. On load the current name is shown fully selected. On OK
' the name is trimmed and checked against the campaign's mailing list for duplicates before the
' list is asked to rename. A failure is logged and shown using the list's last exceptions.
' DialogResult is set to OK, which closes a modal dialog, only after a successful rename.
Imports Fenmelix.MailChimpConnectII

Public Class frmRenameCampaign
    Private _campaign As MailingCampaign
    Public Sub New(ByVal campaign As MailingCampaign)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _campaign = campaign
    End Sub
    Private Sub frmRenameCampaign_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtName.Text = _campaign.Name
        ' Selecting the whole name means the first keystroke replaces it.
        txtName.SelectionStart = 0
        txtName.SelectionLength = txtName.Text.Length
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' The trimmed text is written back so the duplicate check, the rename and the visible box
        ' all use the same value.
        txtName.Text = txtName.Text.Trim
        'First see if the name the User wants already exists:
        Dim checker As MailingCampaign = _campaign.MailingList.GetCampaignByName(txtName.Text)
        ' A matching campaign blocks the rename, even when the name is unchanged and the match is
        ' this campaign; leaving DialogResult unset keeps the dialog open.
        If Not checker Is Nothing Then
            MessageBox.Show("This name is already in use.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Rename the campaign:
        Dim campaign As MailingCampaign = _campaign.MailingList.RenameCampaign(_campaign, txtName.Text)
        ' Nothing signals failure, and the list's LastExceptions supply the detail.
        If campaign Is Nothing Then
            Dim msg As String = String.Format("Unable to rename the '{0}' campaign.", _campaign.Name)
            Plugin.LogAndDisplayError(_campaign.MailingList.LastExceptions, msg)
            Exit Sub
        End If

        MessageBox.Show("The campaign was successfully renamed.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
