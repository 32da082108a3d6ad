' Shows the add-on's subscription and account details, and lets the user deactivate the
' subscription, force a fresh server lookup, edit account details or copy the serial number. The
' constructor only stores the application, add-on and log. The Load handler fills the title,
' username and version, then PopulateSubscription fills the subscription fields.
' PopulateSubscription runs again after each action that can replace the add-on's Subscription, so
' the fields are refreshed from the current object. When no subscription exists, a registration
' check may replace the subscription panel with a distributor panel.
Imports Act.UI
Imports System.ServiceModel
Imports Act.Shared.Licensing
Imports Microsoft.VisualBasic
Imports Fenmelix.AlleVo.Registration
Namespace Forms
Public Class FormAboutSubscription
    ''' <summary>
    ''' Set only in PopulateSubscription, on the path with no subscription, from the result of
    ''' ACCRegistration.isRegistered.
    ''' </summary>
    Private registeredByACC As Boolean
    Private registeredBySerialNumber As Boolean
    Private registeredBySiteLicense As Boolean
    Private registeredByServerName As Boolean
    Private registeredByLicenseFile As Boolean
    Private isLoading As Boolean = True
    Private _Addon As FenmelixAddon
    Private _ACTAPPL As ActApplication
    Private _SageSolutionID As String
    Private _AddonStoreUrl As String
    Private _Log As Files.TraceLog
    Public Sub New(ByVal ACTAPPL As ActApplication, ByVal Addon As FenmelixAddon, ByVal Log As Files.TraceLog)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Addon = Addon
        _ACTAPPL = ACTAPPL
        _Log = Log
    End Sub


    Private Sub FormAboutSubscription_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblAddonTitle.Text = _Addon.Name

        txtUsername.Text = _Addon.Registration.Username
        lbVersion.Text = "Version: " & _Addon.AssemblyInfo.Version.ToString

        PopulateSubscription()


        ' Deactivation needs an existing subscription, so the button is hidden when there is none.
        ' Its visibility is set only here: later calls to PopulateSubscription do not change it.
        btnDeactivate.Visible = Not (_Addon.Subscription Is Nothing)

    End Sub

    ''' <summary>
    ''' Account number and email come from the locally stored account info whether or not a
    ''' subscription exists.
    ''' </summary>
    Private Sub PopulateSubscription()
        txtAccountNumber.Text = _Addon.LocallyStoredAccountInfo.AccountNumber
        txtAccountEmail.Text = _Addon.LocallyStoredAccountInfo.Email
        If Not (_Addon.Subscription Is Nothing) Then

            txtId.Text = _Addon.Subscription.Id.ToString()
            txtValid.Text = _Addon.Subscription.ValidUntil.ToLongDateString
            ' For a serial-number subscription, the username box is relabelled to hold the serial
            ' number and the seat count is shown beside it.
            If _Addon.Subscription.IsSerialNumber Then
                lbUsername.Text = "Your Serial Number:"
                txtUsername.Text = _Addon.Subscription.Username
                lbSeats.Visible = True
                txtSeats.Visible = True
                ' If the username box overlaps the seats box, it is narrowed by the seats box
                ' width plus a 15-pixel gap. For example, a seats box 60 wide shrinks it by 75. A
                ' later call shrinks it again only if the overlap remains.
                If txtUsername.Right > txtSeats.Left Then
                    With txtUsername
                        .Width -= txtSeats.Width + 15
                    End With
                End If
                txtSeats.Text = _Addon.Subscription.SeatCount
            End If

            ' An empty sub-product name falls back to the add-on's own name.
            If _Addon.Subscription.SubProductName <> String.Empty Then
                txtSubProductName.Text = _Addon.Subscription.SubProductName
            Else
                txtSubProductName.Text = _Addon.Name
            End If


        Else

            ' accCont is passed so that isRegistered can fill it. The distributor panel is shown
            ' only when the call returns True and accCont is not Nothing.
            Dim accCont As Registration.ACC = Nothing
            registeredByACC = Registration.ACCRegistration.isRegistered(_ACTAPPL, accCont)
            If registeredByACC AndAlso Not accCont Is Nothing Then
                pnSubscription.Visible = False
                LinkLabel2.Visible = False
                pnACC.Visible = True
                ' The distributor panel takes the subscription panel's left position so that it
                ' appears in the same place.
                pnACC.Left = pnSubscription.Left

                lbACC1.Text = "LICENSED FOR DISTRIBUTION BY" & vbCrLf & vbCrLf & accCont.Name.ToUpper & vbCrLf & accCont.Organization
                lbACC2.Text = accCont.Address & vbCrLf & vbCrLf & accCont.PhoneNumber


                lblAddonTitle.Text = "Fenmelix ACC Pack"
                Me.Text = "About Fenmelix ACC Pack"
            Else
                txtValid.Text = "No subscription found"
                txtSubProductName.Text = "N/A"
            End If


        End If
    End Sub
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            Process.Start("http://www.fenmelix.example/order.aspx")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnCopyUsername_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyUsername.Click
        Clipboard.SetDataObject(txtUsername.Text)
    End Sub

    Private Sub btnEditAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditAccount.Click
        ' The details dialog receives the current user's logon. The fields are refreshed only when
        ' the dialog returns OK.
        Dim form As New FormSubscriptionDetails(_Addon, _ACTAPPL.ActFramework.CurrentUser.UserLogOn)
        If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            PopulateSubscription()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The confirmation appears only when the current user is registered and a subscription
        ' exists. The form closes with OK either way.
        If _Addon.Registration.IsCurrentUserRegistered AndAlso _Addon.Subscription IsNot Nothing Then
            MessageBox.Show(String.Format("Your add-on is properly licensed until {0}.", _Addon.Subscription.ValidUntil.ToShortDateString), _Addon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    Private Sub SubcriptionNotificationsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubcriptionNotificationsToolStripMenuItem.Click
        Dim sub1 As New SubscriptionStatus(_Addon)
        MessageBox.Show(sub1.StatusNotification.ToString, "Notification History", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub ViewLastCheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLastCheckToolStripMenuItem.Click
        ' GetLastServerCheck is read twice. Nothing means no check was recorded, and otherwise its
        ' Value is shown.
        If SubscriptionManager.GetLastServerCheck Is Nothing Then
            MessageBox.Show("No recorded server check could be found.", "Last Server Check", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show(String.Format("Last Server Check: {0}", SubscriptionManager.GetLastServerCheck.Value.ToString), "Last Server Check", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub btnDeactivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeactivate.Click

        Dim RefId As Integer
        ' Deactivate reports success and fills RefId. Only on success is the registry copy removed
        ' and a new subscription requested from the server. txtUsername.Text holds the serial
        ' number when the subscription was serial-number based.
        If SubscriptionManager.Deactivate(_Addon.Subscription, RefId) Then
            SubscriptionManager.DeleteSubscriptionFromRegistry(_Addon.Subscription)
            _Addon.Subscription = SubscriptionManager.GetSubscriptionFromServer(_Addon.LocallyStoredAccountInfo.AccountNumber, _Addon.Code, _Addon.SubProductName, txtUsername.Text, New SerialNumber(_Addon), Nothing)
            PopulateSubscription()
            ' The reference id message appears only when the server returns no subscription.
            ' Otherwise the form is simply refreshed with the returned one.
            If _Addon.Subscription Is Nothing Then
                MessageBox.Show(String.Format("The subscription has been deactivated.{0}{1}Here is the Reference Id you'll need to communicate to https://support.fenmelix.example to reactivate your subscription:{2}{3}{4}", vbCrLf, vbCrLf, vbCrLf, vbCrLf, RefId), "Subscription Deactivated", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        End If

    End Sub

    Private Sub ViewSerialNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSerialNumberToolStripMenuItem.Click
        Dim sn As New SerialNumber(_Addon)
        ' The text looks like "Serial Number: X" followed by a line break and "Seats:Y". The same
        ' text is put on the clipboard and then shown.
        Dim data As String = String.Format("Serial Number: {0}{1}Seats:{2}", sn.ActSerialNumber, vbCrLf, sn.Seats)
        My.Computer.Clipboard.SetText(data)

        MessageBox.Show(String.Format("The following information has been copied to your clipboard.{0}{1}{2}", vbCrLf, vbCrLf, data))
    End Sub

    Private Sub mnuForceServerCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuForceServerCheck.Click
        ' This is the same delete-then-fetch sequence as deactivation, but it runs
        ' unconditionally. The result may be Nothing, which PopulateSubscription handles by
        ' showing the no-subscription text or the distributor panel.
        SubscriptionManager.DeleteSubscriptionFromRegistry(_Addon.Subscription)
        _Addon.Subscription = SubscriptionManager.GetSubscriptionFromServer(_Addon.LocallyStoredAccountInfo.AccountNumber, _Addon.Code, _Addon.SubProductName, txtUsername.Text, New SerialNumber(_Addon), Nothing)
        PopulateSubscription()
    End Sub
End Class
End Namespace
