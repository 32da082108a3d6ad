''' <summary>The folder of the schemes files; OK returns it as ReturnedLocation.</summary>
Public Class frmPreferences
    Inherits Form

    ''' <summary>
    ''' Set only by OK, so it stays Nothing when the dialog is cancelled.
    ''' </summary>
    Public ReturnedLocation As String
    Friend WithEvents txtLocation As New TextBox With {.Name = "txtLocation", .Bounds = New Rectangle(12, 30, 330, 20)}
    Friend WithEvents btnBrowse As New Button With {.Name = "btnBrowse", .Text = "...", .Bounds = New Rectangle(348, 29, 30, 22)}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Bounds = New Rectangle(222, 64, 75, 23)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(303, 64, 75, 23)}

    Public Sub New(ByVal Location As String)
        Text = "Preferences"
        ClientSize = New Size(390, 98)
        FormBorderStyle = FormBorderStyle.FixedDialog
        CancelButton = btnCancel
        Controls.AddRange(New Control() {New Label With {.Text = "Data folder:", .Bounds = New Rectangle(12, 10, 200, 16)}, txtLocation, btnBrowse, btnOK, btnCancel})
        txtLocation.Text = Location
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        ' The browser opens on the folder typed in the box. Only its OK replaces the text, so
        ' cancelling keeps what was typed.
        Using dlg As New FolderBrowserDialog With {.SelectedPath = txtLocation.Text}
            If dlg.ShowDialog() = DialogResult.OK Then txtLocation.Text = dlg.SelectedPath
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Trailing slashes are removed, so "C:\Data\" becomes "C:\Data". Appending "\" and a file
        ' name to it, as LoadSchemes does with the data folder setting, then gives no doubled
        ' separator.
        ReturnedLocation = txtLocation.Text.TrimEnd("\"c, "/"c)
        DialogResult = DialogResult.OK
    End Sub
End Class
