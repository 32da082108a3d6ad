' A dialog that shows the add-on's name, version and license state and lets the user enter a
' license number, which is checked when OK is pressed. The load handler fills the default username
' and code view first. It then checks each registration mode in turn (distributor file, license
' file, serial number, site license, machine name), and a later matching mode overwrites what an
' earlier one set. The OK handler sorts the typed code with TypedRegCode and uses
' DialogResult.None to keep the dialog open on failure. Side entries open a multi-user
' registration dialog, a server license viewer and an assembly diagnostic window.
Imports System.IO
Imports System.Reflection
Imports Fenmelix.AlleVo.Files
Imports Fenmelix.AlleVo.Registration
Imports Fenmelix.AlleVo.Forms

Namespace Forms
Public Class FormAboutReg
    ''' <summary>
    ''' Flags set by the load handler or the multi-user menu; btnOK_Click reads them to decide
    ''' whether the typed code still needs checking.
    ''' </summary>
    Private bRegisteredByACC As Boolean
    Private bRegisteredBySerialNumber As Boolean
    Private bRegisteredBySiteLicense As Boolean
    Private bRegisteredByServerName As Boolean
    Private bRegisteredByLicenseFile As Boolean
    Dim bLoading As Boolean = True

    Private _Addon As FenmelixAddon
    Private _ACTAPPL As Act.UI.ActApplication
    Private _SageSolutionID As String
    Private _AddonStoreUrl As String
    Private _Log As TraceLog

    ''' <summary>
    ''' Takes the solution ID and store URL from the add-on itself, so LinkLabel2 can choose a store
    ''' page without any extra arguments.
    ''' </summary>
    Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon, ByVal Log As TraceLog)

        ' Cet appel est requis par Windows Form Designer.
        InitializeComponent()
        _Addon = Addon
        _ACTAPPL = ACTAPPL
        _Log = Log
        _SageSolutionID = Addon.SageSolutionID
        _AddonStoreUrl = Addon.AddonStoreURL

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
    End Sub

    ''' <summary>
    ''' Gets the solution ID from the caller instead of from the add-on; it is kept only for older
    ''' callers, as the attribute says.
    ''' </summary>
    <Obsolete("Use the one without SageSolutionID (it is a property of Addon anyway)")> _
    Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon, ByVal Log As TraceLog, ByVal SageSolutionID As String)

        ' Cet appel est requis par Windows Form Designer.
        InitializeComponent()
        _Addon = Addon
        _ACTAPPL = ACTAPPL
        _Log = Log
        _SageSolutionID = SageSolutionID

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
    End Sub

    ''' <summary>
    ''' The checks run in a fixed order and share the same controls, so the last matching
    ''' registration mode decides the final layout.
    ''' </summary>
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A Label treats a single "&" as a mnemonic prefix, so it is doubled to show a literal
        ' ampersand, e.g. "A&B" is set as "A&&B".
        lblAddonTitle.Text = _Addon.Name.Replace("&", "&&")
        Me.Text = _Addon.Name & " " & _Addon.SubProductName

        txtUsername.Text = _Addon.Registration.Username
        lbVersion.Text = "Version: " & _Addon.AssemblyInfo.Version.ToString

        ' A registered user sees their code read-only, with a copy button; an unregistered user
        ' gets an editable box holding the "UNREGISTERED" placeholder.
        If _Addon.Registration.IsCurrentUserRegistered Then
            lbCode.Text = "Your license number is:"
            Me.txtCode.Text = _Addon.Registration.RegCode
            Me.txtCode.Enabled = False
            btnCopyUsername.Visible = False  'if we copy the reg code, we don't need the username
            btnCopyRegCode.Visible = True
        Else
            lbCode.Text = "Enter you license number:"
            Me.txtCode.Text = "UNREGISTERED"
            btnCopyUsername.Visible = True
            btnCopyRegCode.Visible = False
        End If

        ' If reading RegCode throws, the exception is swallowed and btnServerInfo keeps its
        ' designer visibility.
        Try
            If _Addon.Registration.RegCode <> String.Empty Then
                btnServerInfo.Visible = True
            Else
                btnServerInfo.Visible = False
            End If
        Catch ex As Exception
            Dim exp As Exception = ex
        End Try


        ' The distributor layout replaces the whole username/code area with two labels naming the
        ' distributor, and it renames the dialog title.
        If _Addon.Registration.IsACCRegAllowed AndAlso ACCRegistration.isRegByACC Then
            'registration is done via ACC SWL
            Dim ACCFile As ACC = Nothing

            ' ACCFile is read after this call, and the panel is shown only when the call reports
            ' registered and ACCFile is not Nothing.
            Me.bRegisteredByACC = ACCRegistration.isRegistered(Me._ACTAPPL, ACCFile)
            If Me.bRegisteredByACC AndAlso Not ACCFile Is Nothing Then
                Me.lbACC1.Visible = True
                Me.lbACC2.Visible = True

                Me.lbUsername.Visible = False
                Me.txtUsername.Visible = False
                Me.btnCopyUsername.Visible = False

                Me.btnCopyRegCode.Visible = False
                Me.lbCode.Visible = False
                Me.txtCode.Visible = False

                Me.LinkLabel2.Visible = False
                Me.LinkLabel3.Visible = False

                Me.lbSiteLicense1.Visible = False
                Me.lbSiteLicense11.Visible = False
                Me.lbSiteLicense2.Visible = False
                Me.lbSiteLicense3.Visible = False
                Me.lbSiteLicense33.Visible = False

                Me.lbACC1.Text = "LICENSED FOR DISTRIBUTION BY" & vbNewLine & vbNewLine & ACCFile.Name.ToUpper & vbNewLine & ACCFile.Organization
                Me.lbACC2.Text = ACCFile.Address & vbNewLine & vbNewLine & ACCFile.PhoneNumber

                ' ACC
                Me.lblAddonTitle.Text = "Fenmelix ACC Pack"
                Me.Text = "About Fenmelix ACC Pack"

            End If
        End If

        ' Multi-User Registration (By License File)
        If RegByRegistrationFile.isRegByFile(_Addon) Then
            ' The flag makes btnOK skip code validation. The asterisk marks the menu entry, e.g.
            ' "Register..." becomes "Register*...".
            bRegisteredByLicenseFile = True
            mnuMultiuserReg.Text = mnuMultiuserReg.Text.Replace("...", "*...")
        End If

        'registration by serial number
        If RegBySerialNumber.isRegBySerial(_Addon) Then
            ' When this mode matches, the username box shows the host application's serial number
            ' and the code box shows a fixed read-only "REGISTERED".
            bRegisteredBySerialNumber = RegBySerialNumber.Registered(_Addon.Registration)
            If bRegisteredBySerialNumber Then
                Me.lbUsername.Text = "Your ACT! serial number:"
                Me.lbCode.Text = ""
                Me.txtCode.Text = "REGISTERED"
                Me.txtCode.Enabled = False
                Me.LinkLabel2.Visible = False
                Me.LinkLabel3.Visible = False
                Me.btnCopyUsername.Visible = False
                Me.btnCopyRegCode.Visible = False
                ' Assigning to Object makes the ActFramework.LicenseManager.SerialNumber chain
                ' late-bound, so it is resolved at run time and throws if a member is missing.
                Dim ACTObject As Object = _ACTAPPL
                Me.txtUsername.Text = ACTObject.ActFramework.LicenseManager.SerialNumber
            End If
        End If

        'registration by site license
        If RegBySiteLicense.isRegBySiteLicense(_Addon) Then

            ' Only a valid site license switches the layout, hiding the username and code fields
            ' and showing the site license labels. An invalid one leaves the earlier layout in
            ' place.
            Dim SL As SiteLicense
            SL = RegBySiteLicense.SiteLicense(_Addon)
            If SL.IsValid Then
                Me.lbUsername.Visible = False
                Me.txtUsername.Visible = False
                Me.btnCopyUsername.Visible = False
                Me.btnCopyRegCode.Visible = False
                Me.lbCode.Visible = False
                Me.txtCode.Visible = False
                Me.LinkLabel2.Visible = False
                Me.LinkLabel3.Visible = False
                Me.lbSiteLicense1.Visible = True
                Me.lbSiteLicense11.Visible = True
                Me.lbSiteLicense2.Visible = True
                Me.lbSiteLicense3.Visible = True
                Me.lbSiteLicense33.Visible = True
                ' The CR+LF pair puts the company and the site on separate lines of the label.
                Me.lbSiteLicense2.Text = SL.Company & Chr(13) & Chr(10) & SL.Site
            End If

        End If

        'registration by server name
        If RegByServerName.isRegByServer(_Addon) Then
            ' This mirrors the serial-number branch, but the username box shows the local machine
            ' name.
            Me.bRegisteredByServerName = RegByServerName.Registered(_Addon.Registration)
            If Me.bRegisteredByServerName Then
                Me.lbUsername.Text = "Your Machine Name:"
                Me.lbCode.Text = ""
                Me.txtCode.Text = "REGISTERED"
                Me.txtCode.Enabled = False
                Me.LinkLabel2.Visible = False
                Me.LinkLabel3.Visible = False
                Me.btnCopyUsername.Visible = False
                Me.btnCopyRegCode.Visible = False
                Me.txtUsername.Text = System.Environment.MachineName
            End If
        End If

    End Sub

    ''' <summary>
    ''' Any failure to start the browser, such as no registered handler, is swallowed, so clicking
    ''' does nothing.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.fenmelix.com")
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Marker files in the data folder pick the purchase page. actsolutions.txt with a solution ID
    ''' opens the solution page, actaddons.txt with a store URL opens that URL, and otherwise the
    ''' default order page opens.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            Dim fichierpid As FileInfo = New FileInfo(_Addon.DataFolder & "\actsolutions.txt")

            If fichierpid.Exists AndAlso _SageSolutionID <> 0 Then
                System.Diagnostics.Process.Start("http://sagepss.com/Solution.aspx?SolutionID=" & _SageSolutionID)
            Else
                Dim fichierpid2 As FileInfo = New FileInfo(_Addon.DataFolder & "\actaddons.txt")
                If fichierpid2.Exists AndAlso _AddonStoreUrl <> String.Empty Then
                    System.Diagnostics.Process.Start(_AddonStoreUrl)
                Else
                    System.Diagnostics.Process.Start("http://www.fenmelix.com/order.aspx")
                End If
            End If

        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it and returns Cancel to the caller.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Only an editable code box is validated. The registered layouts disable or hide txtCode, so
    ''' in those cases, and for the site-license and license-file flags, the dialog closes with OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not bRegisteredBySiteLicense AndAlso Not bRegisteredByLicenseFile AndAlso Me.txtCode.Enabled Then
            Dim RegCodeType As TypedRegCode = New TypedRegCode(_Addon, Me.txtCode.Text)
            ' Each rejected case sets DialogResult.None, which keeps the modal dialog open so the
            ' user can retry.
            Select Case RegCodeType.GetTypedNumberType()
                Case TypedRegCode.TypedNumberType.InvalidTransactionCode
                    MessageBox.Show("The code is invalid. Please check the code you received. In case of problem, please contact support@fenmelix.com.", _Addon.Name, MessageBoxButtons.OK)
                    Me.DialogResult = DialogResult.None
                ' A transaction code is cleared from the box before the registration page is
                ' offered, so pressing OK again does not resubmit it.
                Case TypedRegCode.TypedNumberType.TransactionCode
                    Me.txtCode.Text = ""
                    If MessageBox.Show("The code you entered is a transaction code. You need to register it online to get the final license number that will unlock the trial version." & vbNewLine & vbNewLine & "Do you want to register now?", _Addon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        RegCodeType.GoToRegPage(_Addon)
                    End If
                    Me.DialogResult = DialogResult.None
                Case TypedRegCode.TypedNumberType.LooksRegistrationNumber
                    ' For serial-number registration the typed code is not applied at all; OK just
                    ' closes.
                    If Not Me.bRegisteredBySerialNumber Then
                        ' InitializationAfterCodeEntry takes the typed code, and
                        ' IsCurrentUserRegistered is read again afterwards to see if it unlocked
                        ' the add-on.
                        _Addon.Registration.InitializationAfterCodeEntry(RegCodeType)
                        If _Addon.Registration.IsCurrentUserRegistered Then
                            MessageBox.Show("Congratulations. You are now fully registered." & vbNewLine & "Enjoy your new ACT! add-on!", _Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.DialogResult = DialogResult.OK
                        Else
                            ' A failed code whose Information type is RegisteredAfterRestart gets
                            ' no error message, but the dialog still stays open.
                            If _Addon.Registration.Information IsNot Nothing AndAlso _Addon.Registration.Information.Type <> RegistrationInfo.RegistrationType.RegisteredAfterRestart Then
                                If _Addon.Registration.Information.Type = RegistrationInfo.RegistrationType.OutdatedVersion Then
                                    MessageBox.Show("This license number is not valid for this version of Act!.", _Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    ' OldUsernameStillActive holds the username the code replaced.
                                    ' When it is set, the message names that user instead of
                                    ' giving the generic username error.
                                    If _Addon.Registration.Information.OldUsernameStillActive Is Nothing Then
                                        MessageBox.Show("This license number is not valid for the current username.", _Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Else
                                        MessageBox.Show("This license number was issued in replacement of one issued for '" & _Addon.Registration.Information.OldUsernameStillActive & "'." & vbNewLine & vbNewLine & "To be able to use it, '" & _Addon.Registration.Information.OldUsernameStillActive & "' cannot be an active user of your database.", _Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                End If
                                Me.DialogResult = DialogResult.None
                            Else
                                Me.DialogResult = DialogResult.None
                            End If
                        End If
                    Else
                        Me.DialogResult = DialogResult.OK
                    End If
            End Select
            ' Leaves without reaching the unconditional OK below. A type that matches no case also
            ' ends here, without setting DialogResult.
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Only the username copy button is wired here; btnCopyRegCode has its own handler further
    ''' down.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyUsername.Click
        Clipboard.SetDataObject(txtUsername.Text)
    End Sub

    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        If Not bLoading Then
            Me.btnOK.DialogResult = Windows.Forms.DialogResult.Retry
        End If
    End Sub

    ''' <summary>
    ''' Clicking clears the "UNREGISTERED" placeholder so the user can type, and txtCode_Leave puts
    ''' it back if the box is left empty.
    ''' </summary>
    Private Sub txtCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.Click
        If Me.txtCode.Text = "UNREGISTERED" Then
            Me.txtCode.Text = ""
        End If
    End Sub

    Private Sub txtCode_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.Leave
        If Me.txtCode.Text = "" Then
            txtCode.Text = "UNREGISTERED"
        End If
    End Sub

    Private Sub btnCopyRegCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopyRegCode.Click
        ' Clipboard.SetText throws on an empty string, unlike SetDataObject used for the username.
        Clipboard.SetText(Me.txtCode.Text)

    End Sub

    ''' <summary>
    ''' A diagnostic window lists three assemblies: the add-on's own, the calling one and the entry
    ''' one, each with its version and location.
    ''' </summary>
    Private Sub lbVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbVersion.Click
        Dim callingAssembly As Assembly = Nothing
        Dim entryAssembly As Assembly = Nothing

        ' Each lookup is wrapped separately so a failure leaves only that variable as Nothing, and
        ' the other still gets filled.
        Try
            callingAssembly = Assembly.GetCallingAssembly()
        Catch ex As Exception
        End Try

        Try
            entryAssembly = Assembly.GetEntryAssembly()
        Catch ex As Exception
        End Try

        Dim calling As New ExecutingAssemblyInformation(callingAssembly)
        ' Set last line to use the entry assembly
        Dim entry As New ExecutingAssemblyInformation(entryAssembly)

        ' Set the form Info.
        Dim InfoForm As New FormInfo
        InfoForm.Information = _Addon.AssemblyInfo.Title & " v." & _Addon.AssemblyInfo.Version & ControlChars.NewLine & _Addon.AssemblyInfo.Location & ControlChars.NewLine & ControlChars.NewLine
        InfoForm.Information += calling.Title & " v." & calling.Version & ControlChars.NewLine & calling.Location & ControlChars.NewLine & ControlChars.NewLine

        ' The entry assembly uses its ToString form instead of the Title/Version pair used in the
        ' two blocks above.
        InfoForm.Information += entry.ToString & ControlChars.NewLine & entry.Location

        InfoForm.ShowDialog()
        ' ShowDialog does not dispose the form when it closes, so it is disposed here.
        InfoForm.Dispose()

    End Sub

    ''' <summary>
    ''' Only administrators can open the multi-user dialog. On OK, the current user's code from that
    ''' dialog fills txtCode, and the license-file flag is set so btnOK accepts it without
    ''' validation.
    ''' </summary>
    Private Sub mnuMultiuserReg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultiuserReg.Click
        If UserRoles.isAdministrator(_ACTAPPL) Then
            Dim form As FormMultipleRegistration = New FormMultipleRegistration(_ACTAPPL, _Addon)

            If form.ShowDialog() = DialogResult.OK Then
                txtCode.Text = form.CurrentUserCode
                btnServerInfo.Visible = True
                bRegisteredByLicenseFile = True
            End If
        Else
            MessageBox.Show("You need to be an Administrator to open this window.", _Addon.Name)
        End If

    End Sub

    ''' <summary>
    ''' If the box has text, the stored RegCode is passed to the viewer instead of the typed text.
    ''' If the box is empty or the stored code is empty, nothing opens.
    ''' </summary>
    Private Sub btnServerInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnServerInfo.Click
        Try
            Dim RegCode As String = txtCode.Text
            If RegCode <> String.Empty Then
                RegCode = _Addon.Registration.RegCode
            End If

            If RegCode <> String.Empty Then
                Dim server As frmServerLicense = New frmServerLicense(RegCode)
                server.ShowDialog()
            End If

        Catch ex As Exception
            ' Exceptions are caught and kept in a local only, so a failure here leaves the dialog
            ' as it was.
            Dim rr As Exception = ex
        End Try
    End Sub

End Class

End Namespace
