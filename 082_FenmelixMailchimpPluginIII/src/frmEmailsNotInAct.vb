''' <summary>
''' Shows a list of email addresses one per line in a text box under an optional heading, and lets
''' the user copy them or close with OK.
''' </summary>
Public Class frmEmailsNotInAct

    Dim _emailList As List(Of String)
    Sub New(emailList As List(Of String), Optional label As String = Nothing)
        InitializeComponent()
        _emailList = emailList
        If _emailList IsNot Nothing AndAlso _emailList.Count > 0 Then
            txtEmails.Text = Join(_emailList.ToArray, vbNewLine)
        End If
        ' In Visual Basic, Nothing compares equal to String.Empty, so the default argument leaves
        ' the designer's label text as it is.
        If label <> String.Empty Then Label1.Text = label
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        ' Clipboard.SetText rejects an empty string, so an empty list copies nothing.
        If txtEmails.Text <> String.Empty Then
            My.Computer.Clipboard.SetText(txtEmails.Text)
        End If
    End Sub

    Private Sub frmEmailsNotInAct_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
