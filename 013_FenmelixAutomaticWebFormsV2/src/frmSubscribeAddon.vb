''' <summary>
''' Asks for the transaction code of an add-on purchase; frmMain registers it with the service
''' (RegisterAddonTransactionCode).
''' </summary>
Public Class frmSubscribeAddon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only after OK passes the empty check, and stored trimmed. After Cancel it stays Nothing.
    ''' </summary>
    Friend ReturnedTransactionCode As String

    Friend WithEvents txtTransactionCode As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Subscribe to an Add-on"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False
        ClientSize = New Size(360, 90)
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        ' Both buttons dock right inside the panel. Docking runs in reverse order of adding, so
        ' Cancel takes the far right and OK sits to its left.
        buttons.Controls.AddRange({btnOK, btnCancel})
        ' The panel is added last, so it docks first and takes the bottom. The label then takes
        ' the top, and the text box sits just below it.
        Controls.Add(txtTransactionCode)
        Controls.Add(New Label With {.Text = "Transaction code of your add-on purchase:", .Dock = DockStyle.Top})
        Controls.Add(buttons)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' A code of only spaces counts as empty, and the dialog stays open because DialogResult is
        ' not set.
        If txtTransactionCode.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter the transaction code of your purchase.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ReturnedTransactionCode = txtTransactionCode.Text.Trim
        DialogResult = DialogResult.OK
    End Sub
End Class
