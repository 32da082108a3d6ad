''' <summary>
''' The transaction code of a subscription bought on the pricing page, and the buyer's phone
''' number, which frmMain registers with the service.
''' </summary>
Public Class frmBuySubscription
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both are set only after the transaction code check passes. After Cancel they stay Nothing.
    ''' </summary>
    Friend ReturnedTransactionCode As String
    Friend ReturnedPhoneNumber As String
    Friend WithEvents lnkPricing As New LinkLabel With {.Name = "lnkPricing", .Text = "See the plans and buy a subscription", .Location = New Point(12, 12), .AutoSize = True}
    Friend WithEvents txtTransactionCode As New TextBox With {.Name = "txtTransactionCode", .Location = New Point(130, 40), .Size = New Size(220, 20)}
    Friend WithEvents txtPhone As New TextBox With {.Name = "txtPhone", .Location = New Point(130, 68), .Size = New Size(220, 20)}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(194, 100), .Size = New Size(75, 25)}
    ''' <summary>
    ''' Cancel closes through its DialogResult alone. OK has none, so an empty transaction code
    ''' keeps the dialog open.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(275, 100), .Size = New Size(75, 25), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Subscribe"
        Controls.Add(New Label With {.Text = "Transaction code:", .Location = New Point(12, 43), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Phone number:", .Location = New Point(12, 71), .AutoSize = True})
        Controls.AddRange({lnkPricing, txtTransactionCode, txtPhone, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(362, 136)
    End Sub

    Private Sub lnkPricing_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkPricing.LinkClicked
        Try
            ' Opens the pricing page with the customer's ID as the query value, using the system's
            ' default handler for the address. Any failure to start it is swallowed, so the click
            ' then does nothing visible.
            Process.Start("http://portal.service-host.example/Pricing.aspx?ID=" & Plugin.CustomerUser.CustomerID)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Only the transaction code is required. The phone number may be left empty.
        If txtTransactionCode.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter the transaction code of your purchase!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Both values are trimmed before they are returned.
        ReturnedTransactionCode = txtTransactionCode.Text.Trim
        ReturnedPhoneNumber = txtPhone.Text.Trim
        DialogResult = DialogResult.OK
    End Sub
End Class

''' <summary>The same for extending a paid subscription.</summary>
Public Class frmExtendSubscription
    Inherits frmBuySubscription

    ''' <summary>
    ''' The base constructor runs first and builds the controls, so only the captions change here.
    ''' Validation and the returned fields are inherited.
    ''' </summary>
    Public Sub New()
        Text = "Extend the Subscription"
        lnkPricing.Text = "See the plans and extend your subscription"
    End Sub
End Class
