' Shows an about-and-registration dialog for the add-on. A constructor fills the title, version,
' username and code boxes from registration data and keeps that data in _reg. The Load handler
' then may overwrite that display when the add-on is registered by serial number or by a valid
' site license. The two flags set during Load steer btnOK_Click, which classifies the typed code
' and then rejects it, sends the user to a registration page, or writes it into _reg. The code box
' uses UNREGISTERED as a placeholder that the click and leave handlers swap with an empty box.
Option Explicit On 

Imports System.Windows.Forms
Imports Fenmelix.PurgeHistory.Common

Public Class FormAboutReg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set in Load. When True, OK accepts the dialog without copying the box text into _reg.
    ''' </summary>
    Private bRegisteredBySerialNumber As Boolean
    ''' <summary>
    ''' Set in Load from the site license check. When True, OK skips code classification entirely.
    ''' </summary>
    Private bRegisteredBySiteLicense As Boolean

    ''' <summary>
    ''' Starts True, and txtCode_TextChanged changes the OK button's result only while this is
    ''' False.
    ''' </summary>
    Private bLoading As Boolean = True

    ''' <summary>
    ''' Reads everything from Plugin.ThisAddon. The name's &amp; is doubled for the label so it
    ''' shows literally instead of marking a mnemonic, while the caption uses the name unchanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        lblAddonTitle.Text = Plugin.ThisAddon.Name.Replace("&", "&&")
        Text = Text & " " & Plugin.ThisAddon.Name
        txtUsername.Text = Plugin.ThisAddon.RegistrationInfo.Username
        lbVersion.Text = "Version: " & Plugin.ThisAddon.Version
        _reg = Plugin.ThisAddon.RegistrationInfo

        ' An empty RegCode means not registered, so the box gets the UNREGISTERED placeholder that
        ' txtCode_Click clears.
        If Plugin.ThisAddon.RegistrationInfo.RegCode <> "" Then

            lbCode.Text = "Your registration number is:"
            txtCode.Text = Plugin.ThisAddon.RegistrationInfo.RegCode
        Else
            lbCode.Text = "Enter you registration number:"
            txtCode.Text = "UNREGISTERED"
        End If

    End Sub

     ''' <summary>
     ''' Same setup as the parameterless constructor but from caller-supplied values; here the title
     ''' is not doubled, so an &amp; in AddonTitle acts as a mnemonic on the label.
     ''' </summary>
     Public Sub New(ByVal AddonTitle As String, ByVal AddonVersion As String, ByVal RegistrationInfo As RegistrationInfo)

            MyBase.New()

            'This call is required by the Windows Form Designer.

            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

            lblAddonTitle.Text = AddonTitle
            Me.Text = Me.Text & " " & AddonTitle
            txtUsername.Text = RegistrationInfo.Username
            lbVersion.Text = "Version: " & AddonVersion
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
        ''' Registration data handed to a constructor; btnOK_Click writes an accepted code into its
        ''' RegCode.
        ''' </summary>
        Private _reg As Common.RegistrationInfo


#Region " Windows Form Designer generated code "

        ''' <summary>
        ''' Runs after a constructor, so anything set here replaces the constructor's text. The site
        ''' license block comes second, so a valid site license hides the serial-number fields even
        ''' if they were just filled.
        ''' </summary>
        Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


            'Registered by serial number
            If Common.RegBySerialNumber.isRegBySerial Then

                bRegisteredBySerialNumber = RegBySerialNumber.Registered
                If bRegisteredBySerialNumber Then
                    lbUsername.Text = "Your ACT! serial number:"
                    lbCode.Text = ""
                    txtCode.Text = "REGISTERED"
                    txtCode.Enabled = False
                    ' The username box now shows the license serial number, which btnCopy puts on
                    ' the clipboard.
                    txtUsername.Text = CStr(Plugin.ACTAPPL.ActFramework.LicenseManager.SerialNumber)
                End If

            End If

            'Registered by site license
            If Common.RegBySiteLicense.isRegBySiteLicense Then

                Dim sl As SiteLicense = Common.RegBySiteLicense.SiteLicense
                bRegisteredBySiteLicense = Common.RegBySiteLicense.IsSiteLicenseValid(sl)
                If bRegisteredBySiteLicense Then

                    Me.lbUsername.Visible = False
                    Me.txtUsername.Visible = False
                    Me.btnCopy.Visible = False
                    Me.lbCode.Visible = False
                    Me.txtCode.Visible = False
                    Me.LinkLabel2.Visible = False
                    Me.LinkLabel3.Visible = False
                    Me.btnCancel.Visible = False


                    Me.lbSiteLicense1.Visible = True
                    Me.lbSiteLicense2.Visible = True
                    Me.lbSiteLicense3.Visible = True

                    ' Company and site go on separate lines of the middle label.
                    lbSiteLicense2.Text = sl.Company & ControlChars.CrLf & sl.Site
                End If
            End If


        End Sub

        Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
            ' A failure to start the browser is swallowed so the dialog stays usable.
            Try
                System.Diagnostics.Process.Start("http://www.addonco.example")
            Catch ex As Exception
            End Try
        End Sub

        Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
            Try
                System.Diagnostics.Process.Start("http://www.addonco.example/order.php")
            Catch ex As Exception
            End Try
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            DialogResult = DialogResult.Cancel
        End Sub

        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            ' With a site license the code box is hidden, so OK just closes the dialog.
            If Not (bRegisteredBySiteLicense) Then

                'A site license is impossible to register manually

                Dim t As New TypedRegCode(Me.txtCode.Text)
                ' A status with no Case here leaves DialogResult as it was.
                Select Case t.GetTypedNumberStatus
                    Case TypedRegCode.TypedNumberStatus.InvalidTransactionCode
                        MessageBox.Show( _
                            "The code is invalid. Please check the code you received. In case of problem, please contact support@addonco.example.", _
                            Plugin.ThisAddon.Name, _
                            MessageBoxButtons.OK)
                        Me.DialogResult = DialogResult.Abort
                    Case TypedRegCode.TypedNumberStatus.TransactionCode
                        Me.txtCode.Text = ""
                        t.GoToRegPage()
                        ' None keeps the modal dialog open after the registration page is
                        ' launched, with an empty box for the final code.
                        Me.DialogResult = DialogResult.None
                    Case TypedRegCode.TypedNumberStatus.LooksSerial
                        ' When registered by serial number the box holds REGISTERED, so that text
                        ' is not stored.
                        If Not (bRegisteredBySerialNumber) Then _reg.RegCode = Me.txtCode.Text
                        Me.DialogResult = DialogResult.OK
                End Select


            Else
                Me.DialogResult = DialogResult.OK
            End If

        End Sub

        Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
            Clipboard.SetDataObject(Me.txtUsername.Text)
        End Sub

        Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
            If Not (bLoading) Then Me.btnOK.DialogResult = DialogResult.Retry
        End Sub

        Private Sub txtCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.Click
            Dim S As String = Me.txtCode.Text
            ' Clears only the exact placeholder; a real code stays for editing.
            If S = "UNREGISTERED" Then Me.txtCode.Text = ""
        End Sub

        Private Sub txtCode_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.Leave
            Dim S As String = Me.txtCode.Text
            ' Puts the placeholder back so the box is never left empty after focus moves away.
            If S = "" Then Me.txtCode.Text = "UNREGISTERED"
        End Sub

#End Region



End Class
