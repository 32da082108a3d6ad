' Edits a block of text in a resizable modal dialog and hands the result back in ReturnedText when
' OK is pressed. The caller gives the starting text and the window title. The window's width and
' height come from user settings on creation and are written back each time it closes.
Imports Fenmelix.ACTExpo

Public Class frmHTMLEditor

    Private _Text As String
    Friend ReturnedText As String

    Private _showFields As Boolean

    Public Sub New(txt As String, FormTitle As String)
        InitializeComponent()
        Text = FormTitle
        _Text = txt
        Width = ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITLABEL_WIDTH, ApplicationSettings.Location.User)
        Height = ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITLABEL_HEIGHT, ApplicationSettings.Location.User)
    End Sub

    Private Sub frmEditLabel_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saving here covers both OK and Cancel, since either closes the form.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITLABEL_HEIGHT, Height, ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITLABEL_WIDTH, Width, ApplicationSettings.Location.User)
    End Sub

    Private Sub frmEditLabel_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        TextBox1.Text = _Text
        ' The caret is moved to the end of any existing text so typing appends to it.
        If _Text <> String.Empty Then
            TextBox1.SelectionStart = _Text.Length
        End If
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ReturnedText = TextBox1.Text
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
