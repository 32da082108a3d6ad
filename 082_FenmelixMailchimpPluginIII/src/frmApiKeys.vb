' Lets the user edit the Mailchimp API keys, one per line, filling the box from
' Settings.AllApiKeys on load. On OK, each non-blank trimmed line goes through validateApiKey, and
' a Nothing result counts as a failure. Keys that pass replace Settings.AllApiKeys, and their
' display names are saved as one comma-joined value.
Imports Fenmelix.MailchimpConnectIII

Public Class frmApiKeys

    Private Sub frmApiKeys_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        If Settings.AllApiKeys.Count > 0 Then
            For Each apiKey In Settings.AllApiKeys
                txtApiKeys.Text &= apiKey.ApiKey & Environment.NewLine
            Next
            txtApiKeys.Text &= Environment.NewLine
        End If
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' Whitespace-only text passes this check, but it yields no keys, so the dialog then stays
        ' open without a message.
        If txtApiKeys.Text = String.Empty Then
            MessageBox.Show("You need to enter at least one Api key!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim apiKeys As New List(Of ApiKeyData)
        Dim failed As Boolean
        For Each apiKeyString As String In txtApiKeys.Lines
            apiKeyString = apiKeyString.Trim
            If apiKeyString = String.Empty Then
                Continue For
            End If
            Dim apiKey As ApiKeyData = validateApiKey(apiKeyString)
            If apiKey Is Nothing Then
                failed = True
                MessageBox.Show(String.Format("The '{0}' Api key was not validated by Mailchimp servers!", apiKeyString), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                apiKeys.Add(apiKey)
            End If
        Next
        ' If at least one key passes, it is saved and any failed keys are dropped; if none pass,
        ' nothing is saved and the dialog stays open.
        If apiKeys.Count > 0 Then
            Dim temp As New List(Of String)
            For i = 0 To apiKeys.Count - 1
                ' Commas become spaces so each name stays one item in the list, e.g. "A,B" is
                ' stored as "A B".
                temp.Add(apiKeys(i).DisplayName.Replace(",", " "))
            Next
            GlobalDataFile.SetKeyValue("General", "ApiKeys", Join(temp.ToArray, ","))
            Settings.AllApiKeys = apiKeys
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
