' A dialog that edits the Autonumber passed to the constructor, or creates a new one when that
' argument is Nothing. On load it fills the text boxes from that autonumber or seeds defaults,
' then locks the inputs if the autonumber file cannot be written. OK checks the inputs in a fixed
' order and stops at the first failure. When every check passes, it puts the result in
' ReturnedValue and closes with DialogResult.OK. Cancel closes without touching ReturnedValue.
#Region "Imports"
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
#End Region

Friend Class frmAutoNumbersEdit
    Inherits System.Windows.Forms.Form

    Private _curAn As Autonumber
    Private _curTable As TableType
    ''' <summary>
    ''' Holds the name at load time and stays Nothing for a new autonumber, so any name typed for a
    ''' new one counts as changed and gets the uniqueness check.
    ''' </summary>
    Private sOriginalName As String

    ''' <param name="an">The Autonumber to edit. <c>Nothing</c> if we create a new one.</param>
    Sub New(ByVal an As Autonumber)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _curAn = an
    End Sub

#Region "Form component"
    ''' <summary>
    ''' Set only by btnOK_Click, so it stays Nothing when the dialog is cancelled.
    ''' </summary>
    Public ReturnedValue As Autonumber

    Private Sub frmAutoNumbersEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _curAn IsNot Nothing Then
            txtName.Text = _curAn.Name
            sOriginalName = _curAn.Name
            txtSyntax.Text = _curAn.Syntax
            txtNextNumber.Text = _curAn.NextNumber
            txtDefaultDocumentLocation.Text = _curAn.DefaultDocumentLocation
        Else
            ' These defaults already contain the placeholder, so a new autonumber saved unchanged
            ' passes the placeholder check in btnOK_Click.
            txtSyntax.Text = "[#]"
            txtNextNumber.Text = "1"
        End If
        ' Runs after the fields are filled, so locked controls still show the loaded values.
        CheckPermissions()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtName.Text = "" Then
            MessageBox.Show("You need to give a name to your autonumber!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Return
        End If
        ' The name lookup is skipped when the name is unchanged, because otherwise an edited
        ' autonumber would be reported as clashing with itself.
        If txtName.Text <> sOriginalName AndAlso AutonumberManager.NameExists(txtName.Text) = True Then
            MessageBox.Show("This name is already taken!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Return
        End If
        ' Removing every "[#]" leaves the length the same only when the placeholder is absent;
        ' "INV-[#]" drops from 7 to 4 characters, so no warning is shown. The prompt defaults to
        ' No.
        If txtSyntax.Text.Replace("[#]", "").Length = txtSyntax.Text.Length Then
            If MessageBox.Show("You have not used the [#] placeholder for the auto-incremented number. Are you sure you want to continue?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                txtSyntax.Focus()
                Return
            End If
        End If
        If txtNextNumber.Text = "" Then
            MessageBox.Show("You need to enter a next number!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtNextNumber.Focus()
            Return
        End If
        ' A blank location skips the check and is saved as blank. A folder that does not exist and
        ' a path that makes DirectoryInfo throw both show the same error.
        If txtDefaultDocumentLocation.Text <> "" Then
            Try
                Dim d As New DirectoryInfo(txtDefaultDocumentLocation.Text)
                If d IsNot Nothing AndAlso Not d.Exists Then
                    MessageBox.Show("The default document location is not valid! Either leave it blank or select a valid path.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtDefaultDocumentLocation.Focus()
                    Return
                End If
            Catch ex As Exception
                MessageBox.Show("The default document location is not valid! Either leave it blank or select a valid path.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtDefaultDocumentLocation.Focus()
                Return
            End Try
        End If
        If _curAn IsNot Nothing Then
            ' A rename deletes the old entry and creates a new one under the new name. A same-name
            ' edit updates the existing object in place.
            If sOriginalName <> txtName.Text Then
                _curAn.Delete()
                _curAn = Nothing
                ReturnedValue = GetNewAutoNumber()
            Else
                _curAn.Syntax = txtSyntax.Text
                _curAn.NextNumber = txtNextNumber.Text
                _curAn.DefaultDocumentLocation = txtDefaultDocumentLocation.Text
                ReturnedValue = _curAn
            End If
        Else
            ReturnedValue = GetNewAutoNumber()
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CheckPermissions()
        Dim c As Control
        ' Both the missing-permission case and the read-only case disable every control in
        ' GroupBox1 and the OK button, then show their own label. Cancel stays usable.
        If AutonumberManager.HasPermissionsToFile() = False Then
            'Disable all controls except Cancel
            For Each c In GroupBox1.Controls
                c.Enabled = False
                btnOK.Enabled = False
            Next
            lbMissingPermissions.Visible = True
            lbMissingPermissions.Enabled = True
            lbMissingPermissions.Top = 0
        Else
            If AutonumberManager.FileInfo.IsReadOnly = True Then
                'Disable all controls except Cancel
                For Each c In GroupBox1.Controls
                    c.Enabled = False
                    btnOK.Enabled = False
                Next
                lbFileIsReadOnly.Visible = True
                lbFileIsReadOnly.Enabled = True
                lbFileIsReadOnly.Top = -1
                lbFileIsReadOnly.Left = -1
                lbFileIsReadOnly.Width = Me.Width
            End If
        End If
    End Sub

    Private Function GetNewAutoNumber() As Autonumber
        ' Each new autonumber is bound to Autonumbers.ini inside the folder given by the
        ' DEFAULTFORM_FOLDER setting, joined with a backslash.
        Dim retVal As New Autonumber(txtName.Text, New Files.OldIniFile(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULTFORM_FOLDER) & "\Autonumbers.ini"))
        retVal.Syntax = txtSyntax.Text
        retVal.NextNumber = txtNextNumber.Text
        retVal.DefaultDocumentLocation = txtDefaultDocumentLocation.Text
        Return retVal
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNextNumber.KeyPress
        ' Letting control characters through keeps Backspace working while blocking typed
        ' non-digits.
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Opens the browser at the current text, and changes the field only if the user confirms.
        dlgFolder.SelectedPath = txtDefaultDocumentLocation.Text
        If dlgFolder.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtDefaultDocumentLocation.Text = dlgFolder.SelectedPath
        End If
    End Sub
#End Region

End Class
