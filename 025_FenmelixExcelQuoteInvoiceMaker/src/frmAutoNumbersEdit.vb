' A dialog that edits an existing autonumber, or creates one when the constructor gets Nothing. On
' OK it checks the name, syntax, next number and folder in turn, stopping at the first failure. It
' then publishes the result in ReturnedValue and closes with DialogResult.OK. A rename does not
' change the name in place: it drops the old entry and builds a new object.
Option Strict On

Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files
Imports Windows = System.Windows

Friend Class frmAutoNumbersEdit

    Private _curAn As Autonumber
    Private _curTable As ACTFunctions.TableType
    ''' <summary>
    ''' Name captured at load. It stays Nothing for a new autonumber, so the name-taken check in
    ''' btnOK_Click always runs for new entries.
    ''' </summary>
    Private sOriginalName As String

    Public Sub New(ByVal an As Autonumber, ByVal table As ACTFunctions.TableType)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _curAn = an
        _curTable = table
    End Sub

    Private Sub frmAutoNumbersEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _curAn IsNot Nothing Then
            txtName.Text = _curAn.Name
            sOriginalName = _curAn.Name
            txtSyntax.Text = _curAn.Syntax
            txtNextNumber.Text = _curAn.NextNumber
            txtDefaultDocumentLocation.Text = _curAn.DefaultDocumentLocation
        Else
            ' New autonumbers default to a syntax that is just the placeholder, counting from 1.
            txtSyntax.Text = "[#]"
            txtNextNumber.Text = "1"
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If txtName.Text = "" Then
            MessageBox.Show("You need to give a name to your autonumber!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Exit Sub
        End If

        ' The duplicate check runs only when the name changed, so saving an existing autonumber
        ' under its own name is not rejected as taken.
        If txtName.Text <> sOriginalName Then
            If AutonumberManager.NameExists(txtName.Text) Then
                MessageBox.Show("This name is already taken!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtName.Focus()
                Exit Sub
            End If
        End If

        ' If removing every "[#]" leaves the length unchanged, the placeholder is absent. For
        ' example, "INV-[#]" (7 chars) shrinks to "INV-" (4) and passes, while "INV-" stays 4 and
        ' prompts. No is the default button.
        If txtSyntax.Text.Replace("[#]", "").Length = txtSyntax.Text.Length Then
            If MessageBox.Show("You have not used the [#] placeholder for the auto-incremented number. Are you sure you want to continue?", ThisAddon.Name, MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                txtSyntax.Focus()
                Exit Sub
            End If
        End If

        ' The KeyPress filter limits what can be typed, but the field can still be empty.
        If txtNextNumber.Text = "" Then
            MessageBox.Show("You need to enter a next number!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtNextNumber.Focus()
            Exit Sub
        End If

        ' A blank location is allowed. A non-blank one must be an existing directory, and paths
        ' that make DirectoryInfo throw get the same message through the Catch.
        If txtDefaultDocumentLocation.Text <> "" Then
            Try
                Dim di As New IO.DirectoryInfo(txtDefaultDocumentLocation.Text)
                If di IsNot Nothing Then
                    If Not di.Exists Then
                        MessageBox.Show("The default document location is not valid! Either leave it blank or select a valid path.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        txtDefaultDocumentLocation.Focus()
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("The default document location is not valid! Either leave it blank or select a valid path.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtDefaultDocumentLocation.Focus()
                Exit Sub
            End Try
        End If

        If _curAn IsNot Nothing Then
            ' check if we renamed an existing AutoNumber
            If sOriginalName <> txtName.Text Then
                ' rename
                ' this basically means erasing the old section in the .ini file
                _curAn.Delete()
                _curAn = Nothing
                ' and returning a new AutoNumber object
                ReturnedValue = GetNewAutoNumber()
            Else
                ' With the name unchanged, the same object is updated and returned, so the caller
                ' gets back the instance it passed in.
                _curAn.Syntax = txtSyntax.Text
                _curAn.NextNumber = txtNextNumber.Text
                _curAn.DefaultDocumentLocation = txtDefaultDocumentLocation.Text
                ReturnedValue = _curAn
            End If
        Else
            ReturnedValue = GetNewAutoNumber()
        End If


        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Builds an autonumber backed by Autonumbers.ini in the folder that the TEMPLATE_FOLDER
    ''' setting gives, searched across all settings locations.
    ''' </summary>
    Private Function GetNewAutoNumber() As Autonumber
        Dim location As ApplicationSettings.Location
        Dim an As New Autonumber(txtName.Text, New OldIniFile(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER, location) & "\" & _
                    "Autonumbers.ini"))
        an.Syntax = txtSyntax.Text
        an.NextNumber = txtNextNumber.Text
        an.DefaultDocumentLocation = txtDefaultDocumentLocation.Text
        Return an
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' ReturnedValue is left untouched on cancel, so callers should read it only after an OK
        ' result.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNextNumber.KeyPress
        ' Non-digit characters are swallowed, while control keys such as Backspace still work.
        If (Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Seeding the dialog with the current text lets it open at the folder already chosen.
        dlgFolder.SelectedPath = txtDefaultDocumentLocation.Text
        If dlgFolder.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtDefaultDocumentLocation.Text = dlgFolder.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Assigned only on the OK path, just before DialogResult.OK is set.
    ''' </summary>
    Public ReturnedValue As Autonumber

End Class
