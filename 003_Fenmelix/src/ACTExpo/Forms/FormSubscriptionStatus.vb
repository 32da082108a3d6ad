' Shows the add-on's subscription expiry and account details in a dialog, with the host
' application, add-on, status object, notification day and trace log all passed to the
' constructor. PopulateSubscription rebuilds every label from the add-on's Subscription, both when
' the form loads and after a server check that returns OK. Closing always registers a dismissal
' for the current user and the stored day, and turns the result into OK when the current user is
' registered. The register button passes the wizard's result through as this dialog's result.
Imports System.Windows.Forms

Namespace ACTExpo.Forms
Public Class FormSubscriptionStatus

    Private _ActAppl As Act.UI.ActApplication
    Private _addon As FenmelixAddon
    Private _status As SubscriptionStatus
    Private _day As StatusNotification.DayEnum
    Private _log As Files.TraceLog

    Public Sub New(ByVal ActAppl As Act.UI.ActApplication, ByVal addon As FenmelixAddon, ByVal status As SubscriptionStatus, ByVal day As StatusNotification.DayEnum, ByVal log As Files.TraceLog)
        InitializeComponent()
        Me._ActAppl = ActAppl
        Me._addon = addon
        Me._status = status
        Me._day = day
        Me._log = log

    End Sub


    Private Sub FormSubscriptionStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Format("{0} Subscription Status", Me._addon.Name)
        PopulateSubscription()


    End Sub
    Private Sub PopulateSubscription()
        If Not (Me._addon.Subscription Is Nothing) Then
            lbDays.Visible = True
            ' Whole days until expiry; a past expiry gives a negative count.
            Dim days As Decimal = DateDiff(DateInterval.Day, Now, Me._addon.Subscription.ValidUntil)
            ' Within two days either side, the count is redone from minutes so it keeps one
            ' decimal place; for example, 36 hours left gives 2160 minutes, and 2160 / 1440
            ' formats as "1.5".
            If days < 2 AndAlso days > -2 Then
                days = DateDiff(DateInterval.Minute, Now, Me._addon.Subscription.ValidUntil)
                days = Format(days / 1440, "0.0")
            End If

            ' Under 6 days, including expired, the day count turns red; otherwise it takes the
            ' form's colour back.
            If days < 6 Then
                lbDays.ForeColor = Color.Red
            Else
                lbDays.ResetForeColor()
            End If
            ' The branches are tested in order, so negative counts mean expired, 0 up to under 31
            ' means expiring soon, and anything else means current.
            If days < 0 Then
                lbFriendly.Text = "Your subscription expired"
                lbFriendly.Font = New Drawing.Font("Microsoft Sans Serif", 14, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                ' The "s" is added only from 2 upward, so an expiry 1.5 days ago reads "1.5 Day
                ' Ago".
                lbDays.Text = String.Format("{0} Day{1} Ago", -days, IIf(-days >= 2, "s", ""))
                lbDays.ForeColor = Color.Red
            ElseIf days < 31 Then
                lbFriendly.Text = "This is a friendly reminder that your subscription will be expiring soon."
                lbFriendly.Font = New Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                lbDays.Text = String.Format("{0} Day{1} Left", days, IIf(days >= 2, "s", ""))
            Else
                lbFriendly.Text = "Your subscription is current."
                lbFriendly.Font = New Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                lbDays.Text = String.Format("{0} Days Left", days)
            End If
            ' "Expired" or "Expires" follows the same sign test as the branches above.
            lbExactDate.Text = String.Format("Expire{0} {1} at {2}", IIf(days < 0, "d", "s"), Me._addon.Subscription.ValidUntil.ToLongDateString, Me._addon.Subscription.ValidUntil.ToShortTimeString)
            ' The details are built line by line with CRLF breaks and no break after the last
            ' line; this text is also what the copy button puts on the clipboard.
            lbSubscriptionDetails.Text = String.Format("Subscription Id: {0}{1}", Me._addon.Subscription.Id, vbCrLf)
            lbSubscriptionDetails.Text &= String.Format("Account Number: {0}{1}", Me._addon.Subscription.Account.AccountNumber, vbCrLf)
            lbSubscriptionDetails.Text &= String.Format("Contact : {0} {1}{2}", Me._addon.Subscription.Account.FirstName, Me._addon.Subscription.Account.LastName, vbCrLf)
            lbSubscriptionDetails.Text &= String.Format("Contact Email: {0}{1}", Me._addon.Subscription.Account.Email, vbCrLf)
            ' Serial-number subscriptions show the username as the serial number and add a seat
            ' count; all others show only the username.
            If Me._addon.Subscription.IsSerialNumber Then
                lbSubscriptionDetails.Text &= String.Format("Subscription Serial Number: {0}{1}", Me._addon.Subscription.Username, vbCrLf)
                lbSubscriptionDetails.Text &= String.Format("Subscription Seats: {0}", Me._addon.Subscription.SeatCount)
            Else
                lbSubscriptionDetails.Text &= String.Format("Subscription Username: {0}", Me._addon.Subscription.Username)
            End If
        Else
            ' With no subscription, the day count is hidden and the details read "N/A", so copying
            ' gives just "N/A".
            lbFriendly.Text = "Unable to find your subscription"
            lbSubscriptionDetails.Text = "N/A"
            lbDays.Visible = False
        End If

    End Sub
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Setting DialogResult closes the modal form, and the Closing handler can still change
        ' Cancel to OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            ' Clipboard errors are swallowed, so a failed copy leaves the dialog open and
            ' unchanged.
            My.Computer.Clipboard.SetText(lbSubscriptionDetails.Text)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            System.Diagnostics.Process.Start("https://www.vendor.example/order.aspx")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This runs on every close, including closes caused by setting DialogResult, so the dismissal
    ''' is recorded whichever control closed the form.
    ''' </summary>
    Private Sub FormSubscriptionStatus_Closing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closing
        Me._status.StatusNotification.RegisterDismissal(Me._ActAppl.ActFramework.CurrentUser, Me._day)
        If Me._addon.Registration.IsCurrentUserRegistered Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub
    Private Sub ViewNotificationsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewNotificationsToolStripMenuItem.Click
        MessageBox.Show(Me._status.StatusNotification.ToString, "Notification History", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub BtnServerCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnServerCheck.Click
        Dim form As New FormSubscriptionDetails(Me._addon, Me._ActAppl.ActFramework.CurrentUser.UserLogOn)
        ' The labels are refreshed only when the details form returns OK.
        If form.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            PopulateSubscription()
        End If
    End Sub

    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim wizard As New FormRegistrationWizard(Me._ActAppl, Me._addon, Me._log)
        ' Either wizard result closes this form, because setting DialogResult ends the modal
        ' dialog.
        If wizard.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub ViewSerialNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSerialNumberToolStripMenuItem.Click
        ' The serial details come from a new SerialNumber for this add-on; they are copied first
        ' and then shown, so the message repeats exactly what was copied.
        Dim serial As New SerialNumber(Me._addon)
        Dim info As String = String.Format("Serial Number: {0}{1}Seats:{2}", serial.ActSerialNumber, vbCrLf, serial.Seats)
        My.Computer.Clipboard.SetText(info)
        MessageBox.Show(String.Format("The following information has been copied to your clipboard.{0}{1}{2}", vbCrLf, vbCrLf, info))
    End Sub
End Class
End Namespace
