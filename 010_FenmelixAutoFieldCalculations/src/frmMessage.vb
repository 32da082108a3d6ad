' Shows a message dialog with either one centred OK button or Yes/No buttons, and remembers its
' size for each calculation in the current user's registry: the constructor restores the width and
' height, and closing the form writes them back under the same value names.
Imports Microsoft.Win32

Public Class frmMessage
    Dim _text As String
    Dim _showCancel As Boolean
    Dim key As RegistryKey

    Public Sub New(ByVal MsgText As String, ByVal ShowCancel As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _text = MsgText
        _showCancel = ShowCancel

        'check for the registry entry
        key = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\" & "Application")
        Dim w As String = key.GetValue("msg_" & calculationName & "_width")
        Dim h As String = key.GetValue("msg_" & calculationName & "_height")
        key.Close()

        ' A missing value comes back as Nothing, which VB treats as equal to String.Empty, so the
        ' designer size is kept.
        If w <> String.Empty Then
            Me.Width = CInt(w)
        End If

        If h <> String.Empty Then
            Me.Height = CInt(h)
        End If
    End Sub

    'save the calculation message box window size
    Private Sub frmMessage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        key = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\" & "Application")
        key.SetValue("msg_" & calculationName & "_width", Me.Width)
        key.SetValue("msg_" & calculationName & "_height", Me.Height)
        key.Close()
    End Sub

    Private Sub frmMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = _text
        If _showCancel = False Then
            btnCancel.Visible = False
            ' Centre the lone button, e.g. form width 300 and button width 80 give Left 110.
            btnOK.Left = (Me.Width / 2) - (btnOK.Width / 2)
        Else
            btnOK.Text = "Yes"
            btnCancel.Text = "No"
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult closes a modal form, which raises FormClosing and saves the size;
        ' OK also stands for Yes.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
