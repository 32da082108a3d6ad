' Edits an existing Autonumber or creates a new one in a modal dialog. The constructor receives
' the instance, or Nothing for a new one. Load copies its settings into the controls, or fills in
' defaults. OK validates the inputs and then either updates the instance in place or builds a
' fresh one through GetNewAutoNumber. The result is left in the public ReturnedValue field with
' DialogResult OK, so callers should read it only after an OK result.
Imports Act.Framework.ComponentModel
Imports System.ComponentModel
Imports System.IO
Imports Fenmelix.ACTExpo.Files

Class frmAutoNumbersEdit

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Passing Nothing means a new autonumber; Load and btnOK_Click both branch on whether _curAn
    ''' is set.
    ''' </summary>
    Public Sub New(ByVal an As Autonumber)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _curAn = an

    End Sub

#End Region

#Region " Declarations "

    Private _curAn As Autonumber
    Private _curTable As ACTExpo.ACTFunctions.TableType
    ''' <summary>
    ''' Holds the name as it was at load time, so btnOK_Click can tell a rename from an in-place
    ''' edit. It stays unset for a new autonumber.
    ''' </summary>
    Private sOriginalName As String

#End Region

#Region " Control Events"

    Private Sub frmAutoNumbersEdit_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' Assigned only for an existing autonumber; for a new one it reaches
        ' PopulateTargetFieldCombo unset.
        Dim sTargetField As String
        If Not _curAn Is Nothing Then

            txtName.Text = _curAn.Name
            sOriginalName = _curAn.Name
            txtSyntax.Text = _curAn.Syntax
            txtNextNumber.Text = _curAn.NextNumber
            txtDefaultDocumentLocation.Text = _curAn.DefaultDocumentLocation
            sTargetField = _curAn.TargetContactField
            ' Maps the stored increment onto the radio buttons: 0 means random, and values above 1
            ' use the step spinner. Anything else, including 1 or a negative, selects by 1; for
            ' example, Increment 5 checks the step option and sets udIncrement to 5.
            Select Case _curAn.Increment
                Case 0
                    rbIncrementRandom.Checked = True
                Case Is > 1
                    rbIncrementByStep.Checked = True
                    udIncrement.Value = _curAn.Increment
                Case Else
                    rbIncrementBy1.Checked = True
                    'If something goes wrong just select the first one
            End Select
        Else
            'so we've clicked New
            txtSyntax.Text = "[#]"
            txtNextNumber.Text = "1"
        End If

        PopulateTargetFieldCombo(sTargetField)

    End Sub

    Private Sub PopulateTargetFieldCombo(ByVal targetFieldName As String)
        cboTargetField.Populate2(Plugin.ACTAPPL, targetFieldName)
        ' The blank entry is a plain string rather than a DBFieldDescriptor, so choosing it leaves
        ' the saved target field empty.
        cboTargetField.Items.Add("")
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'Check some basic data
        If txtName.Text = "" Then
            MessageBox.Show("You need to give a name to your autonumber!", Plugin.ThisAddon.Name, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Exit Sub
        Else
            'Check it's unique - against all Autonumbers
            'rather than just within type
            If txtName.Text <> sOriginalName Then
                If AutonumberManager.NameExists(txtName.Text) Then
                    MessageBox.Show("This name is already taken!", Plugin.ThisAddon.Name, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtName.Focus()
                    Exit Sub
                End If
            End If
        End If

        ' Replace strips every "[#]", so an unchanged length means no placeholder. For example,
        ' "INV-[#]" (7 chars) becomes "INV-" (4) and passes, while "INV-" stays at 4 and prompts,
        ' with No as the default button.
        If txtSyntax.Text.Replace("[#]", "").Length = txtSyntax.Text.Length Then
            If MessageBox.Show("You have not used the [#] placeholder for the auto-incremented number. " _
                & "Are you sure you want to continue?", Plugin.ThisAddon.Name, _
                MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                txtSyntax.Focus()
                Exit Sub
            End If
        End If

        If txtNextNumber.Text = "" Then
            MessageBox.Show("You need to enter a next number!", Plugin.ThisAddon.Name, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtNextNumber.Focus()
            Exit Sub
        End If

        If txtDefaultDocumentLocation.Text <> "" Then
            ' A malformed path makes the DirectoryInfo constructor throw, and the Catch reports it
            ' with the same message as a missing folder.
            Try
                Dim di As New DirectoryInfo(txtDefaultDocumentLocation.Text)
                If Not di Is Nothing Then
                    If Not di.Exists Then
                        MessageBox.Show("The default document location is not valid! Either leave it blank or select a valid path.", Plugin.ThisAddon.Name, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)

                        txtDefaultDocumentLocation.Focus()
                        Exit Sub
                    End If
                End If

            Catch ex As Exception
                MessageBox.Show("The default document location is not valid! Either leave it blank or select a valid path.", Plugin.ThisAddon.Name, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

                txtDefaultDocumentLocation.Focus()
                Exit Sub
            End Try
        End If

        'The location is valid or the box is blank.

        If Not _curAn Is Nothing Then
            ' A rename deletes the stored autonumber and builds a new one from the form's values
            ' under the new name.
            If sOriginalName <> txtName.Text Then
                'We need to delete it and create a new one
                _curAn.Delete()
                _curAn = Nothing
                ReturnedValue = GetNewAutoNumber()
            Else
                ' the name has not changed, so we just edit the existing OBject
                _curAn.Syntax = txtSyntax.Text
                _curAn.NextNumber = txtNextNumber.Text
                _curAn.DefaultDocumentLocation = txtDefaultDocumentLocation.Text
                If Not cboTargetField.SelectedItem Is Nothing AndAlso TypeOf cboTargetField.SelectedItem Is DBFieldDescriptor Then
                    _curAn.TargetContactField = CType(cboTargetField.SelectedItem, DBFieldDescriptor).Name
                Else
                    ' No selection, or the blank entry, clears the target field.
                    _curAn.TargetContactField = Nothing
                End If

                If rbIncrementBy1.Checked Then
                    _curAn.Increment = 1
                ElseIf rbIncrementRandom.Checked Then
                    _curAn.Increment = 0
                Else
                    ' The spinner's decimal value is converted to Int32 for Increment.
                    _curAn.Increment = Convert.ToInt32(udIncrement.Value)
                End If
                ReturnedValue = _curAn
            End If
        Else
            'this is a new Autonumber
            ReturnedValue = GetNewAutoNumber()
        End If
        ' Every validation failure exits before this point, so the dialog stays open until the
        ' inputs pass.
        DialogResult = DialogResult.OK

    End Sub

    Private Function GetNewAutoNumber() As Autonumber
        ' Each new autonumber is bound to Autonumbers.ini in the template folder setting.
        Dim oTmp As Autonumber = New Autonumber(txtName.Text, New OldIniFile(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER) & "\Autonumbers.ini"))
        oTmp.Syntax = txtSyntax.Text
        oTmp.NextNumber = txtNextNumber.Text
        oTmp.DefaultDocumentLocation = txtDefaultDocumentLocation.Text
        ' Unlike the edit path, nothing is assigned when no field descriptor is selected.
        If Not cboTargetField.SelectedItem Is Nothing AndAlso TypeOf cboTargetField.SelectedItem Is DBFieldDescriptor Then
            oTmp.TargetContactField = CType(cboTargetField.SelectedItem, DBFieldDescriptor).Name
        End If
        If rbIncrementBy1.Checked Then
            oTmp.Increment = 1
        ElseIf rbIncrementRandom.Checked Then
            oTmp.Increment = 0
        Else
            oTmp.Increment = Convert.ToInt32(udIncrement.Value)
        End If
        Return oTmp
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        DialogResult = DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Only digits and control keys such as Backspace get through; other keys are marked handled
    ''' and never reach the box.
    ''' </summary>
    Private Sub txtNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNextNumber.KeyPress

        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then e.Handled = True

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' Opens the folder browser at the path already typed, and keeps that path if the browser
        ' is cancelled.
        dlgFolder.SelectedPath = txtDefaultDocumentLocation.Text
        If dlgFolder.ShowDialog() = DialogResult.OK Then
            txtDefaultDocumentLocation.Text = dlgFolder.SelectedPath
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Set only by btnOK_Click; Cancel leaves it unchanged.
    ''' </summary>
    Public ReturnedValue As Autonumber
End Class
