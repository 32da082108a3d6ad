' A modal prompt collects a typed value, showing the message and title given to the constructor.
' Its width and height are read from and written to a per-user registry key, under names built
' from calculationName. When the Cancel button is hidden, a value is required: OK rejects blank
' text, and an extra FormClosing handler blocks closing while the text is blank.
Imports Microsoft.Win32

Public Class frmPrompt

    Public Sub New(ByVal MsgText As String, ByVal ShowCancel As Boolean, ByVal title As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _text = MsgText
        _showCancel = ShowCancel
        Me.Text = title
        ' CreateSubKey opens the key or creates it; a missing value comes back as Nothing, which
        ' VB compares equal to String.Empty, so the designer size is kept.
        key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ThisAddon.RegistryKey & "\Application")
        Dim w As String = key.GetValue("prompt_" & calculationName & "_width")
        Dim h As String = key.GetValue("prompt_" & calculationName & "_height")
        If w <> String.Empty Then Me.Width = CInt(w)
        If h <> String.Empty Then Me.Height = CInt(h)
        key.Close()


    End Sub

    Private _showCancel As Boolean
    Private _text As String
    Private key As RegistryKey

    Private Sub frmPrompt_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ThisAddon.RegistryKey & "\Application")
        ' Writes the size under the same names the constructor reads.
        key.SetValue("prompt_" & calculationName & "_width", Me.Width)
        key.SetValue("prompt_" & calculationName & "_height", Me.Height)
        key.Close()
    End Sub

    Private Sub frmPrompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Label1.Text = _text
        If _showCancel = False Then
            btnCancel.Visible = False
            ' Centres OK on the form, e.g. form width 300 and button width 80 give Left = 110.
            btnOK.Left = CInt((Me.Width / 2) - (btnOK.Width / 2))
            ' This handler is attached only when Cancel is hidden.
            AddHandler Me.FormClosing, AddressOf Me_FormClosing
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If _showCancel = False Then
            ' Trim makes whitespace-only input count as blank.
            If Trim(txtReturnedValue.Text) = String.Empty Then
                MessageBox.Show("Please enter a value!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtReturnedValue.Focus()
                Exit Sub
            End If
        End If
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' Cancels every close, including the title-bar button, while the text is blank.
        If Trim(txtReturnedValue.Text) = String.Empty Then e.Cancel = True
    End Sub

End Class
