' Lists the signed-in account's notebooks when the form loads, preselecting the one whose guid the
' constructor received. It puts the chosen notebook's guid in ReturnedGuid when OK is clicked or
' an item is double-clicked. If the sign-in check fails, an error is shown and the form closes
' itself before listing anything. ReturnedGuid is set only on the OK path; Cancel leaves it as it
' was.
Imports Fenmelix.EvernotePlugin
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type

''' <summary>
''' Chooses the button's default notebook among the signed-in account's notebooks:
''' ReturnedGuid is the chosen one's guid.
''' </summary>
Public Class frmNotebook
    Inherits Form

    Friend ReturnedGuid As String
    Friend WithEvents lstNotebooks As New ListBox With {.Dock = DockStyle.Fill, .DisplayMember = "Name"}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Right}
    ''' <summary>
    ''' The guid to preselect; when no notebook's guid matches it, nothing is selected and OK asks
    ''' for a choice.
    ''' </summary>
    Private ReadOnly _currentGuid As String

    Public Sub New(ByVal currentGuid As String)
        _currentGuid = currentGuid
        Text = "Default Notebook"
        ClientSize = New Size(300, 260)
        StartPosition = FormStartPosition.CenterParent
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
        buttons.Controls.AddRange({btnCancel, btnOK})
        Controls.AddRange({lstNotebooks, buttons})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub frmNotebook_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not Plugin.LoginEvernote() Then
            MessageBox.Show("You're not logged into your Evernote account. Operation cancelled.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Close is queued with BeginInvoke so it runs after the Load handler has returned, not
            ' from inside it.
            BeginInvoke(New MethodInvoker(AddressOf Close))
            Return
        End If
        For Each nb In Plugin.GetNotebooks()
            lstNotebooks.Items.Add(nb)
            If nb.Guid = _currentGuid Then lstNotebooks.SelectedItem = nb
        Next
    End Sub

    ''' <summary>
    ''' Also handles the list's DoubleClick, so double-clicking a notebook confirms it like OK.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lstNotebooks.DoubleClick
        If lstNotebooks.SelectedItem Is Nothing Then
            MessageBox.Show("You need to select a notebook!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ReturnedGuid = CType(lstNotebooks.SelectedItem, Notebook).Guid
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
