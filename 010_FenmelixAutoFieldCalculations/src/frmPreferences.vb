''' <summary>
''' A folder preference (the main window's data folder): the folder typed or picked;
''' ReturnedLocation is it after OK, else the folder given.
''' </summary>
Friend Class frmPreferences
    Inherits Form

    Friend WithEvents txtLocation As New TextBox With {.Name = "txtLocation", .Location = New Point(12, 32), .Width = 330}
    Friend WithEvents btnBrowse As New Button With {.Name = "btnBrowse", .Text = "...", .Location = New Point(348, 31), .Width = 28}
    ''' <summary>
    ''' Its DialogResult closes the dialog as OK after btnOK_Click has stored the text.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(220, 68), .DialogResult = DialogResult.OK}
    Private ReadOnly _Description As String
    ''' <summary>
    ''' Starts as the folder that was passed in and changes only on OK, so Cancel or closing the
    ''' window leaves ReturnedLocation at the original folder.
    ''' </summary>
    Private _Location As String

    Public Sub New(ByVal Title As String, ByVal Icon As Icon, ByVal Prompt As String, ByVal Location As String, ByVal BrowseDescription As String)
        Text = Title
        Me.Icon = Icon
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False
        ClientSize = New Size(388, 104)
        _Location = Location
        _Description = BrowseDescription
        txtLocation.Text = Location
        Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(302, 68)}
        Controls.Add(New Label With {.Text = Prompt, .Location = New Point(12, 12), .AutoSize = True})
        Controls.AddRange(New Control() {txtLocation, btnBrowse, btnOK, cancel})
        AcceptButton = btnOK : CancelButton = cancel
    End Sub

    Public ReadOnly Property ReturnedLocation() As String
        Get
            Return _Location
        End Get
    End Property

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        ' The folder browser opens on whatever the text box holds. Its choice only fills the text
        ' box, and nothing is kept until OK is pressed.
        Using dlg As New FolderBrowserDialog With {.Description = _Description, .SelectedPath = txtLocation.Text}
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtLocation.Text = dlg.SelectedPath
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The text is taken exactly as typed, an empty string included.
        _Location = txtLocation.Text
    End Sub
End Class
