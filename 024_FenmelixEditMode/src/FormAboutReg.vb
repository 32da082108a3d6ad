' Shows a registration dialog for the add-on: its name, version, user name and saved registration
' code, taken either from Plugin.ThisAddon or from values the caller passes in. On load, if the
' add-on is registered by the host's serial number, the fields switch to show that serial and lock
' the code box. OK classifies the typed code with TypedRegCode and chooses between rejecting it,
' opening the registration page while keeping the dialog open, or saving it to _reg and closing.
' While the code box is empty it shows the placeholder "UNREGISTERED".
Imports Fenmelix.EditMode.Common
Imports System
Imports Act.Framework.BusinessObjects
Public Class FormAboutReg

    ''' <summary>
    ''' Set only in frmAbout_Load and stays False unless serial registration applies; when True,
    ''' btnOK_Click leaves _reg.RegCode as it is.
    ''' </summary>
    Dim bRegisteredBySerialNumber As Boolean
    Dim bLoading As Boolean = True

    ''' <summary>
    ''' Receives the typed code when OK accepts a serial-shaped code.
    ''' </summary>
    Private _reg As RegistrationInfo

    'Designer constructors.

    Public Sub New()
        InitializeComponent()
        lblAddonTitle.Text = Plugin.ThisAddon.Name
        Me.Text = Me.Text + " " + Plugin.ThisAddon.Name
        txtUsername.Text = Plugin.ThisAddon.RegistrationInfo.Username
        lbVersion.Text = "Version: " + Plugin.ThisAddon.Version
        _reg = Plugin.ThisAddon.RegistrationInfo
        ' An empty RegCode counts as unregistered and shows the placeholder instead of a code.
        If Plugin.ThisAddon.RegistrationInfo.RegCode <> "" Then
            lbCode.Text = "Your registration number is:"
            txtCode.Text = Plugin.ThisAddon.RegistrationInfo.RegCode
        Else
            lbCode.Text = "Enter you registration number:"
            txtCode.Text = "UNREGISTERED"
        End If
    End Sub

    'Secondary constructors.

    Public Sub New(ByVal AddonTitle As String, ByVal AddonVersion As String, ByVal RegistrationInfo As RegistrationInfo)

        InitializeComponent()
        lblAddonTitle.Text = AddonTitle
        Me.Text = Me.Text + " " + AddonTitle
        txtUsername.Text = RegistrationInfo.Username
        lbVersion.Text = "Version: " + AddonVersion
        _reg = RegistrationInfo
        If RegistrationInfo.RegCode <> "" Then
            lbCode.Text = "Your registration number is:"
            txtCode.Text = RegistrationInfo.RegCode
        Else
            lbCode.Text = "Enter you registration number:"
            txtCode.Text = "UNREGISTERED"
        End If
    End Sub

    ''' <summary>
    ''' Runs after either constructor, so its serial-number display replaces the user name and code
    ''' those constructors filled in.
    ''' </summary>
    Private Sub frmAbout_Load(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles MyBase.Load
        If RegBySerialNumber.isRegBySerial() Then
            bRegisteredBySerialNumber = RegBySerialNumber.Registered()
            If bRegisteredBySerialNumber Then
                lbUsername.Text = "Your ACT! serial number:"
                lbCode.Text = ""
                txtCode.Text = "REGISTERED"
                txtCode.Enabled = False
                txtUsername.Text = Plugin.ACTAPPL.ActFramework.LicenseManager.SerialNumber
            End If
        End If
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, _
                                       ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
        Handles LinkLabel1.LinkClicked
        ' Any failure to launch the browser is swallowed, so the link simply does nothing.
        Try
            Process.Start("http://www.addonco.example")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, _
                                       ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
        Handles LinkLabel2.LinkClicked
        Try
            Process.Start("http://www.addonco.example/order.php")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
        Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
        Handles btnOK.Click
        ' The placeholder text is classified like any other input if the user never edits it.
        Dim regcode As New TypedRegCode(txtCode.Text)
        Select Case regcode.GetTypedNumberStatus
            Case TypedRegCode.TypedNumberStatus.InvalidTransactionCode
                MessageBox.Show(
                   "The code is invalid. Please check the code you " & _
                     "received. In case of problem, please contact " & _
                     "support@addonco.example.", _
                   Plugin.ThisAddon.Name, _
                   MessageBoxButtons.OK)
                ' Abort closes a modal dialog, so the caller must treat it as a rejected code.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            Case TypedRegCode.TypedNumberStatus.TransactionCode
                txtCode.Text = ""
                regcode.GoToRegPage()
                ' None keeps the modal dialog open after the registration page is launched, with
                ' the box cleared for the final code.
                Me.DialogResult = System.Windows.Forms.DialogResult.None
            Case TypedRegCode.TypedNumberStatus.LooksSerial
                ' With serial registration active the code box is disabled, so the stored code is
                ' not overwritten.
                If Not bRegisteredBySerialNumber Then _reg.RegCode = txtCode.Text
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Case Else
        End Select
    End Sub
    Private Sub btnCopy_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
        Handles btnCopy.Click
        ' After a serial-number load this copies the serial, not the user name.
        Clipboard.SetDataObject(txtUsername.Text)
    End Sub
    Private Sub txtCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        If bLoading = False Then btnOK.DialogResult = System.Windows.Forms.DialogResult.Retry

    End Sub
    Private Sub txtCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.Click
        ' Clears the placeholder on click so the user types into an empty box; txtCode_Leave puts
        ' it back if nothing was typed.
        If txtCode.Text = "UNREGISTERED" Then txtCode.Text = ""
    End Sub
    Private Sub txtCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.Leave
        If txtCode.Text = "" Then txtCode.Text = "UNREGISTERED"
    End Sub

End Class
