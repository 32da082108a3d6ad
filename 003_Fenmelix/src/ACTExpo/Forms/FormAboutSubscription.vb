' Shows an about and licensing dialog for the add-on, filled from the add-on's registration,
' assembly version and current subscription, or from an ACC registration lookup when there is no
' subscription. The load handler and each action that can change the subscription (editing account
' details, deactivating, forcing a server check) go through PopulateSubscription, which redraws
' the display from the add-on's state. Deactivating and forcing a check both clear the stored
' subscription from the registry. They then replace the add-on's Subscription with a fresh server
' fetch built from the stored account number, the add-on code, the username box text and a new
' SerialNumber. The caller supplies the add-on, application and log at construction, and the form
' holds them for its lifetime.
Imports Act.Framework.ComponentModel.Core
Imports Fenmelix.ACTExpo.Files
Namespace ACTExpo.Forms
Public Class FormAboutSubscription

    Private registeredByACC As Boolean
    Private registeredBySerialNumber As Boolean
    Private registeredBySiteLicense As Boolean
    Private registeredByServerName As Boolean
    Private registeredByLicenseFile As Boolean

    Private isLoading As Boolean = True

    Private _Addon As FenmelixAddon
    Private _ACTAPPL As Act.UI.ActApplication
    Private _SageSolutionID As String
    Private _AddonStoreUrl As String
    Private _Log As Fenmelix.ACTExpo.Files.TraceLog

    ''' <summary>
    ''' Only stores the collaborators, since nothing is read until Load. The add-on's Registration,
    ''' AssemblyInfo and LocallyStoredAccountInfo must therefore be usable by the time the form is
    ''' shown.
    ''' </summary>
    Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon, ByVal Log As Fenmelix.ACTExpo.Files.TraceLog)
        InitializeComponent()
        _Addon = Addon
        _ACTAPPL = ACTAPPL
        _Log = Log
    End Sub

    Private Sub FormAboutSubscription_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblAddonTitle.Text = _Addon.Name

        ' This is only the first value. PopulateSubscription overwrites it with the subscription's
        ' username when the subscription is serial-number based, so the box can end up showing a
        ' serial number.
        txtUsername.Text = _Addon.Registration.Username

        lbVersion.Text = "Version: " & _Addon.AssemblyInfo.Version.ToString

        PopulateSubscription()

        ' Both the forced server check and deactivation act on the current subscription, so they
        ' are offered only when one exists. These states are set once at load and are not
        ' re-evaluated after later repopulation.
        mnuForceServerCheck.Enabled = _Addon.Subscription IsNot Nothing
        btnDeactivate.Visible = _Addon.Subscription IsNot Nothing

    End Sub

    Private Sub PopulateSubscription()

        txtAccountNumber.Text = _Addon.LocallyStoredAccountInfo.AccountNumber
        txtAccountEmail.Text = _Addon.LocallyStoredAccountInfo.Email

        If _Addon.Subscription IsNot Nothing Then

            txtId.Text = _Addon.Subscription.Id.ToString
            txtValid.Text = _Addon.Subscription.ValidUntil.ToLongDateString

            If _Addon.Subscription.IsSerialNumber Then

                lbUsername.Text = "Your Serial Number:"
                txtUsername.Text = _Addon.Subscription.Username
                ' Visibility is captured before the seats box is shown so the username box shrinks
                ' only the first time. PopulateSubscription runs again after edits, deactivation
                ' and forced checks, and without this guard the box would narrow on every call.
                ' For example, a seats box 60 wide narrows the username box by 75, once.
                Dim seatsShown As Boolean = txtSeats.Visible
                lbSeats.Visible = True
                txtSeats.Visible = True
                If Not seatsShown Then txtUsername.Width -= txtSeats.Width + 15
                txtSeats.Text = _Addon.Subscription.SeatCount

            End If

        Else
            Dim Account As Fenmelix.ACTExpo.Registration.ACC = Nothing
            ' isRegistered fills Account by reference. The ACC panel replaces the subscription
            ' panel only when the result is registered and an account came back; otherwise the
            ' valid-until box reports that no subscription was found.
            registeredByACC = Fenmelix.ACTExpo.Registration.ACCRegistration.isRegistered(_ACTAPPL, Account)
            If registeredByACC AndAlso Account IsNot Nothing Then
                pnSubscription.Visible = False
                LinkLabel2.Visible = False
                pnACC.Visible = True
                ' Places the ACC panel at the subscription panel's left edge so it takes the same
                ' spot on the form.
                pnACC.Left = pnSubscription.Left
                lbACC1.Text = "LICENSED FOR DISTRIBUTION BY" & vbCrLf & vbCrLf & Account.Name.ToUpper & vbCrLf & Account.Organization
                lbACC2.Text = Account.Address & vbCrLf & vbCrLf & Account.PhoneNumber
                lblAddonTitle.Text = "Fenmelix ACC Pack"
                Me.Text = "About Fenmelix ACC Pack"
            Else
                txtValid.Text = "No subscription found"
            End If

        End If

    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.vendor.example/order.aspx")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnCopyUsername_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyUsername.Click
        System.Windows.Forms.Clipboard.SetDataObject(txtUsername.Text)
    End Sub

    Private Sub btnEditAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditAccount.Click
        ' Passes the current ACT user's logon along with the add-on. Only an OK result refreshes
        ' the display, so a cancelled edit leaves the shown values as they were.
        Dim formSubscriptionDetails As New FormSubscriptionDetails(_Addon, _ACTAPPL.ActFramework.CurrentUser.UserLogOn)
        If formSubscriptionDetails.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            PopulateSubscription()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The confirmation appears only when the current user is registered and a subscription is
        ' loaded. The dialog closes with OK either way.
        If _Addon.Registration.IsCurrentUserRegistered AndAlso _Addon.Subscription IsNot Nothing Then
            MessageBox.Show(String.Format("Your add-on is properly licensed until {0}.", _Addon.Subscription.ValidUntil.ToShortDateString), _Addon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub SubcriptionNotificationsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubcriptionNotificationsToolStripMenuItem.Click
        Dim SubscriptionStatus As New SubscriptionStatus(_Addon)
        MessageBox.Show(SubscriptionStatus.StatusNotification.ToString, "Notification History", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub ViewLastCheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLastCheckToolStripMenuItem.Click
        ' GetLastServerCheck returns a nullable date, and its value is fetched by a second call in
        ' the else branch.
        If Not SubscriptionManager.GetLastServerCheck.HasValue Then
            MessageBox.Show("No recorded server check could be found.", "Last Server Check", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show(String.Format("Last Server Check: {0}", SubscriptionManager.GetLastServerCheck.Value.ToString), "Last Server Check", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnDeactivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeactivate.Click
        Dim ReferenceId As Integer
        ' Deactivate reports success and hands back the reference id by reference; on failure
        ' nothing else happens. After success, the reference id is shown only if the new server
        ' fetch returns no subscription. If one still comes back, the form just repopulates with
        ' it.
        If SubscriptionManager.Deactivate(_Addon.Subscription, ReferenceId) Then
            SubscriptionManager.DeleteSubscriptionFromRegistry(_Addon.Subscription)
            ' The username sent is the box's text, which after a serial-number subscription holds
            ' the subscription's username rather than the registration username.
            _Addon.Subscription = SubscriptionManager.GetSubscriptionFromServer(_Addon.LocallyStoredAccountInfo.AccountNumber, _Addon.Code, txtUsername.Text, New SerialNumber(_Addon), Nothing)
            PopulateSubscription()
            If _Addon.Subscription Is Nothing Then
                MessageBox.Show(String.Format("The subscription has been deactivated.{0}{1}Here is the Reference Id you'll need to communicate to https://support.vendor.example to reactivate your subscription:{2}{3}{4}", vbNewLine, vbNewLine, vbNewLine, vbNewLine, ReferenceId), "Subscription Deactivated", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub ViewSerialNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSerialNumberToolStripMenuItem.Click
        Dim SerialNumber As New SerialNumber(_Addon)
        ' Builds the text from a new SerialNumber, copies it to the clipboard, then shows the same
        ' text as confirmation.
        Dim str As String = String.Format("Serial Number: {0}{1}Seats:{2}", SerialNumber.ActSerialNumber, vbNewLine, SerialNumber.Seats)
        My.Computer.Clipboard.SetText(str)
        MessageBox.Show(String.Format("The following information has been copied to your clipboard.{0}{1}{2}", vbNewLine, vbNewLine, str))
    End Sub

    Private Sub mnuForceServerCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuForceServerCheck.Click

        ' Runs the same refresh as deactivation but without calling Deactivate. Dropping the
        ' registry copy first lets the server's answer replace it.
        SubscriptionManager.DeleteSubscriptionFromRegistry(_Addon.Subscription)
        _Addon.Subscription = SubscriptionManager.GetSubscriptionFromServer(_Addon.LocallyStoredAccountInfo.AccountNumber, _Addon.Code, txtUsername.Text, New SerialNumber(_Addon), Nothing)
        PopulateSubscription()

    End Sub

End Class
End Namespace
