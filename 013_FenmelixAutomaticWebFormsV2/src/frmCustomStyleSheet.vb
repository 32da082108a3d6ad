' Edits a form's custom style sheet in a multi-line text box. The stored single-line CSS is shown
' broken after braces, semicolons and comment ends, and it is flattened again by removing CR/LF
' pairs when applied or accepted. Apply (or Ctrl+S) writes the flattened text into the AutoFormV2
' given to the constructor and sends it through Plugin.ServiceClient.UpdateFormV2. OK only stores
' the text in ReturnedStyleSheetContent. The window size is read from local settings on load and
' written back on closing.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmCustomStyleSheet

    ''' <summary>
    ''' Holds the text passed in, then the flattened text after Apply or OK; Cancel leaves it at the
    ''' last applied value.
    ''' </summary>
    Friend ReturnedStyleSheetContent As String
    Private _CurForm As AutoFormV2

    Public Sub New(StyleSheetContent As String, curForm As AutoFormV2)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ReturnedStyleSheetContent = StyleSheetContent
        _CurForm = curForm
    End Sub

    Private Sub frmCustomStyleSheet_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CUSTOMSTYLESHEETPAGE_WIDTH, Me.Width, Fenmelix.ACTExpo.ApplicationSettings.Location.Local)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CUSTOMSTYLESHEETPAGE_HEIGHT, Me.Height, Fenmelix.ACTExpo.ApplicationSettings.Location.Local)
        Me.KeyPreview = True
    End Sub

    Private Sub frmCustomStyleSheet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, txtStyle.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.S Then
            e.SuppressKeyPress = True
            btnApply_Click(Nothing, Nothing)
        ElseIf e.Control AndAlso e.KeyCode = Keys.A Then
            e.SuppressKeyPress = True
            txtStyle.SelectAll()
        End If
    End Sub

    Private Sub frmCustomStyleSheet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If ReturnedStyleSheetContent <> String.Empty Then txtStyle.Text = ReturnedStyleSheetContent.Replace("{", "{" & vbCrLf).Replace("}", "}" & vbCrLf).Replace(";", ";" & vbCrLf).Replace("*/", "*/" & vbCrLf)
        If txtStyle.Text <> String.Empty Then txtStyle.SelectionStart = txtStyle.Text.Length
        Me.Width = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMSTYLESHEETPAGE_WIDTH, Fenmelix.ACTExpo.ApplicationSettings.Location.Local)
        Me.Height = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMSTYLESHEETPAGE_HEIGHT, Fenmelix.ACTExpo.ApplicationSettings.Location.Local)
        ' Centres the window on the primary screen; "/" gives a Double that is rounded into the
        ' Integer, e.g. (1920 - 801) / 2 = 559.5 becomes 560.
        Dim x As Integer = (Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
        Dim y As Integer = (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New System.Drawing.Point(x, y)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Only stores the flattened text; unlike Apply, it neither updates _CurForm nor saves it.
        ReturnedStyleSheetContent = txtStyle.Text.Replace(ControlChars.CrLf, "")
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ReturnedStyleSheetContent = txtStyle.Text.Replace(ControlChars.CrLf, "")
        _CurForm.CustomStyleSheetContent = ReturnedStyleSheetContent
        SaveOnServer(False)
    End Sub

    ''' <summary>
    ''' Close only chooses the feedback, a message box for True and the asterisk sound for False; it
    ''' doesn't close the window. Any exception is handed to Plugin.TreatConnectionIssues and the
    ''' function returns False.
    ''' </summary>
    Public Function SaveOnServer(Close As Boolean) As Boolean
        Try
            Plugin.ServiceClient.UpdateFormV2(_CurForm)
            If Close Then
                MessageBox.Show("Your custom style sheet has been successfully saved on the svc-portal.example server.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                System.Media.SystemSounds.Asterisk.Play()
            End If
            Return True
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex, False)
            Return False
        End Try
    End Function
End Class
