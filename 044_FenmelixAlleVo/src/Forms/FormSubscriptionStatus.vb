' Shows a dialog with an add-on's subscription status. On load it sets the window title and fills
' labels from the add-on's Subscription, choosing the wording, font and colour from how many days
' remain before expiry. The server-check button opens a details form and refills the labels when
' that form returns OK. The register button runs the registration wizard and closes this dialog
' with the wizard's result. On closing, a dismissal is recorded for the current user and
' notification day, and the result becomes OK whenever the current user is registered.
Imports Act.UI
Imports Fenmelix.AlleVo.Files

Namespace Forms
Public Class FormSubscriptionStatus
    Private _ActAppl As ActApplication
    Private _addon As FenmelixAddon
    Private _status As SubscriptionStatus
    ''' <summary>
    ''' Notification day this dialog was shown for; it is read only when the dismissal is recorded
    ''' on closing.
    ''' </summary>
    Private _day As StatusNotification.DayEnum
    Private _log As TraceLog

    ''' <summary>
    ''' Only stores the collaborators; the labels stay unfilled until the Load event runs
    ''' PopulateSubscription.
    ''' </summary>
    Public Sub New(ActAppl As ActApplication, addon As FenmelixAddon, status As SubscriptionStatus, day As StatusNotification.DayEnum, log As TraceLog)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._ActAppl = ActAppl
        Me._addon = addon
        Me._status = status
        Me._day = day
        Me._log = log

    End Sub

    Private Sub FormSubscriptionStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = String.Format("{0} Subscription Status", Me._addon.Name)

        Me.PopulateSubscription()
    End Sub

    Private Sub PopulateSubscription()

        If Me._addon.Subscription IsNot Nothing Then
            Me.lbDays.Visible = True

            ' Whole-day count from now until ValidUntil, which is negative once the subscription
            ' has lapsed.
            Dim days As Decimal = DateDiff(DateInterval.Day, Now, Me._addon.Subscription.ValidUntil)
            ' Close to expiry, recompute from minutes to get one decimal place, e.g. 36 hours left
            ' gives 2160 / 1440 = 1.5 days.
            If days < 2 AndAlso days > -2 Then
                days = DateDiff(DateInterval.Minute, Now, Me._addon.Subscription.ValidUntil)
                days = CDec(Format(days / 1440, "0.0"))
            End If

            ' Fewer than six days left shows the count in red; the expired branch below sets red
            ' again.
            If days < 6 Then
                Me.lbDays.ForeColor = Color.Red
            End If
            ' Plural only from two days up, so -1.5 shows "1.5 Day Ago" and -3 shows "3 Days Ago".
            If days < 0 Then
                Me.lbFriendly.Text = "Your subscription expired"
                Me.lbFriendly.Font = New System.Drawing.Font("Microsoft Sans Serif", 14, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Me.lbDays.Text = String.Format("{0} Day{1} Ago", -days, If(-days >= 2, "s", ""))
                Me.lbDays.ForeColor = Color.Red

            ElseIf days < 31 Then
                Me.lbFriendly.Text = "This is a friendly reminder that your subscription will be expiring soon."
                Me.lbFriendly.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Me.lbDays.Text = String.Format("{0} Day{1} Left", days, If(days >= 2, "s", ""))
            End If
            Me.lbExactDate.Text = String.Format("Expire{0} {1} at {2}", If(days < 0, "d", "s"), Me._addon.Subscription.ValidUntil.ToLongDateString(), Me._addon.Subscription.ValidUntil.ToShortTimeString())

            ' Details are appended to the label's current text rather than assigned.
            Me.lbSubscriptionDetails.Text &= String.Format("Subscription Id: {0}{1}", Me._addon.Subscription.Id.ToString(), vbCrLf)
            Me.lbSubscriptionDetails.Text &= String.Format("Account Number: {0}{1}", Me._addon.Subscription.Account.AccountNumber, vbCrLf)
            Me.lbSubscriptionDetails.Text &= String.Format("Contact : {0} {1}{2}", Me._addon.Subscription.Account.FirstName, Me._addon.Subscription.Account.LastName, vbCrLf)
            Me.lbSubscriptionDetails.Text &= String.Format("Contact Email: {0}{1}", Me._addon.Subscription.Account.Email, vbCrLf)

            ' Serial-number subscriptions show Username as the serial number plus the seat count;
            ' other subscriptions show it as a username.
            If Me._addon.Subscription.IsSerialNumber Then
                Me.lbSubscriptionDetails.Text &= String.Format("Subscription Serial Number: {0}{1}", Me._addon.Subscription.Username, vbCrLf)
                Me.lbSubscriptionDetails.Text &= String.Format("Subscription Seats: {0}", Me._addon.Subscription.SeatCount)
            Else
                Me.lbSubscriptionDetails.Text &= String.Format("Subscription Username: {0}", Me._addon.Subscription.Username)
            End If

        Else
            ' With no subscription, the day count is hidden and the details read "N/A".
            Me.lbFriendly.Text = "Unable to find your subscription"
            Me.lbSubscriptionDetails.Text = "N/A"
            Me.lbDays.Visible = False

        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        ' Any clipboard exception is caught and dropped, so a failed copy changes nothing.
        Try
            My.Computer.Clipboard.SetText(Me.lbSubscriptionDetails.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            System.Diagnostics.Process.Start("https://www.vendor.example/order.aspx") ' Link you want to open 
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close, including the one triggered by setting DialogResult in
    ''' btnRegister_Click.
    ''' </summary>
    Private Sub FormSubscriptionStatus_Closing(sender As Object, e As EventArgs) Handles Me.Closing
        Me._status.StatusNotification.RegisterDismissal(Me._ActAppl.ActFramework.CurrentUser, Me._day)

        ' Overrides any earlier result with OK once the current user is registered; otherwise the
        ' existing result stands.
        If Me._addon.Registration.IsCurrentUserRegistered Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub ViewNotificationsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewNotificationsToolStripMenuItem.Click
        MessageBox.Show(Me._status.StatusNotification.ToString, "Notification History", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub BtnServerCheck_Click(sender As Object, e As EventArgs) Handles BtnServerCheck.Click
        ' The details form checks the subscription for the current user's logon; only an OK result
        ' refills this dialog.
        Dim frm As New FormSubscriptionDetails(Me._addon, Me._ActAppl.ActFramework.CurrentUser.UserLogOn)

        If frm.ShowDialog = DialogResult.OK Then
            Me.PopulateSubscription()
        End If
    End Sub

    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        Dim frm As New FormRegistrationWizard(Me._ActAppl, Me._addon, Me._log)

        ' Setting DialogResult closes this modal dialog, which then runs the closing handler
        ' above.
        If frm.ShowDialog = DialogResult.OK Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub
End Class
End Namespace
