''' <summary>
''' Dialog for editing a text in which field names are inserted as bracketed tokens picked from a
''' combo box; the edited text is handed back through ReturnedText. The caller passes the initial
''' text, title and field list to the constructor, shows the dialog, then reads ReturnedText when
''' the result is OK. The window size is read from database settings on construction and written
''' back on closing, so the dialog reopens at its last size.
''' </summary>
Public Class frmEditLabel2

    Private _Text As String
    Private _lstFields As List(Of String)

    ''' <summary>
    ''' Set only by the OK button; after Cancel it keeps its previous value, Nothing on a fresh
    ''' dialog.
    ''' </summary>
    Friend ReturnedText As String

    Private _showFields As Boolean

    Sub New(ByVal txt As String, ByVal FormTitle As String, ByVal fieldList As List(Of String))
        InitializeComponent()
        Me.Text = FormTitle
        _Text = txt
        _lstFields = fieldList

        Me.Width = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITLABEL2_WIDTH, ACTExpo.ApplicationSettings.Location.Database)
        Me.Height = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITLABEL2_HEIGHT, ACTExpo.ApplicationSettings.Location.Database)
    End Sub

    Private Sub frmEditLabel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtSyntax.Text = _Text
        ' Puts the caret after the existing text, so a first picked field is appended rather than
        ' placed at the start.
        If _Text <> String.Empty Then txtSyntax.SelectionStart = _Text.Length
        ' fieldList must not be Nothing, or ToArray fails here.
        cboFields.Items.AddRange(_lstFields.ToArray)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ReturnedText = txtSyntax.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cboFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFields.SelectedIndexChanged
        If cboFields.SelectedItem IsNot Nothing Then
            ' Replaces the current selection, or inserts at the caret; picking Name gives
            ' "[Name]".
            txtSyntax.SelectedText = String.Format("[{0}]", cboFields.SelectedItem)
            txtSyntax.HighlightRefresh()
            'for direct writting
            txtSyntax.Focus()
        End If
    End Sub
    
    Private Sub frmEditLabel_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, Cancel included, so the size is saved either way.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITLABEL2_HEIGHT, Me.Height, ACTExpo.ApplicationSettings.Location.Database)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITLABEL2_WIDTH, Me.Width, ACTExpo.ApplicationSettings.Location.Database)
    End Sub
End Class
