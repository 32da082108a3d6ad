' Builds a password dialog entirely in code. The password is checked by a real logon to the
' database, followed at once by a logoff. A failed logon shows the error and leaves the dialog
' open for another try.
Namespace ACTExpo.Forms
    ''' <summary>
    ''' Asks the password of a user of a database and checks it by logging on to that database; OK
    ''' only once the logon succeeds, with the password in ReturnedValidPassword.
    ''' </summary>
    Public Class FormLogon
        Inherits Form

        Private ReadOnly _PadFile As String
        Private ReadOnly _Username As String
        ''' <summary>
        ''' Stays Nothing unless a logon in btnOK_Click succeeded.
        ''' </summary>
        Public ReturnedValidPassword As String
        Friend WithEvents txtPassword As New TextBox With {.Name = "txtPassword", .UseSystemPasswordChar = True, .Location = New Point(12, 32), .Width = 260}
        Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(116, 64)}
        ''' <summary>
        ''' Only Cancel carries a DialogResult. btnOK has none, so clicking it closes the dialog
        ''' only when the handler sets OK.
        ''' </summary>
        Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(197, 64), .DialogResult = DialogResult.Cancel}

        Public Sub New(ByVal PadFile As String, ByVal Username As String)
            _PadFile = PadFile
            _Username = Username
            Text = "Log on to " & IO.Path.GetFileNameWithoutExtension(PadFile)
            FormBorderStyle = FormBorderStyle.FixedDialog
            ClientSize = New Size(284, 99)
            Controls.Add(New Label With {.Text = "Password of " & Username & ":", .AutoSize = True, .Location = New Point(12, 12)})
            Controls.AddRange(New Control() {txtPassword, btnOK, btnCancel})
            ' Enter runs the logon check and Escape cancels.
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Dim fm As New Act.Framework.ActFramework()
            Try
                ' A wrong password or an unreachable database is reported as an exception, and the
                ' lines after it are skipped.
                fm.LogOn(_PadFile, _Username, txtPassword.Text)
                fm.LogOff()
                ReturnedValidPassword = txtPassword.Text
                DialogResult = DialogResult.OK
            Catch ex As Exception
                ' DialogResult stays unset here, so the form stays open.
                MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
    End Class
End Namespace
