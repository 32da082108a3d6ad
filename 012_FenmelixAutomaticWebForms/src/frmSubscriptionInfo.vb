' Fetches the add-on's account from the saved customer ID and API key when the window is shown,
' and falls back to a login loop when that yields nothing. Login repeats the frmSubscription
' dialog until an account is found, the user cancels, or three lookups have failed. A found
' account's ID and key are written to the user settings and put in Plugin.CustomerUser. ShowInfo
' then recomputes Plugin.CustomerUserStatus and fills the label. The Count field carries failed
' attempts between Login runs, and the Log in button resets it before trying again.
Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's account on the web-forms service (with the login
''' window frmSubscription): without an account the login opens (register a trial or find an
''' existing registration), and the account found is kept in the settings; then its details show.
''' </summary>
Public Class frmSubscriptionInfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbInfo As New Label With {.Name = "lbInfo", .Location = New Point(12, 12), .Size = New Size(400, 170)}
    Friend WithEvents btnLogin As New Button With {.Name = "btnLogin", .Text = "Log in...", .Location = New Point(206, 190), .Size = New Size(100, 25)}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .Location = New Point(312, 190), .Size = New Size(100, 25), .DialogResult = DialogResult.OK}
    ''' <summary>
    ''' Counts failed lookups, and Login stops once it reaches 3. It starts at 0 for each new window
    ''' and is reset only by btnLogin.
    ''' </summary>
    Private Count As Integer

    Public Sub New()
        Text = "Subscription Information"
        Controls.AddRange({lbInfo, btnLogin, btnClose})
        AcceptButton = btnClose : CancelButton = btnClose
        FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(424, 226)
    End Sub

    Private Sub frmSubscriptionInfo_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try
            ' If this call throws, the assignment is skipped and Plugin.CustomerUser keeps
            ' whatever it held before.
            Plugin.CustomerUser = ServiceClient.GetUser(ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMERID, ApplicationSettings.Location.UserSettings), ThisAddon.ApplicationSettings.GetSetting(AppSettings.APIKEY, ApplicationSettings.Location.UserSettings))
        Catch ex As Exception
        End Try
        If Plugin.CustomerUser Is Nothing Then
            If Not Login() Then
                ' Closing from Shown happens when the user cancels the login or three lookups
                ' fail.
                Close()
                Exit Sub
            End If
        End If
        ShowInfo()
    End Sub

    ''' <summary>Opens the login; True when an account was found on the server and kept.</summary>
    Private Function Login() As Boolean
        ' A cancel returns False at once without counting. Each account not found adds one, and
        ' the test runs after the body, so from 0 three failures end the loop.
        Do
            Dim f As New frmSubscription()
            If f.ShowDialog() <> DialogResult.OK Then Return False
            Dim user As AutoForms.CustomerUser = Nothing
            Try
                ' A thrown error is treated the same as an account not found.
                user = ServiceClient.GetUser(f.ReturnedCustomerID, f.ReturnedAPIKey)
            Catch ex As Exception
            End Try
            If user IsNot Nothing Then
                ' Saved before being used, so the next window opening finds the account from these
                ' settings.
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.CUSTOMERID, user.CustomerID, ApplicationSettings.Location.UserSettings)
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.APIKEY, user.APIKey, ApplicationSettings.Location.UserSettings)
                Plugin.CustomerUser = user
                If f.ReturnedWasExistingUser Then
                    MessageBox.Show("Registration information found on the server.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("You are now registered.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Return True
            End If
            Count += 1
            MessageBox.Show("We could not find your registration information on the server!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Loop While Count < 3
        Return False
    End Function

    Private Sub ShowInfo()
        ' Assumes CustomerUser is set; it is called only after the Shown lookup or Login
        ' succeeded.
        Dim u = Plugin.CustomerUser
        Plugin.CustomerUserStatus = Plugin.GetCustomerStatus()
        ' A ServiceType of "T" shows Trial whatever the status. Otherwise Pro or Regular follow
        ' AccountType, and any other value shows Expired.
        Dim kind = If(u.ServiceType = "T", "Trial", If(Plugin.CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Pro, "Pro", If(Plugin.CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Regular, "Regular", "Expired")))
        ' For a trial, the import allowance replaces the end date, and a negative count such as -2
        ' shows as 0.
        lbInfo.Text = String.Join(vbCrLf, {
            "Customer ID: " & u.CustomerID, "API key: " & u.APIKey,
            "Name: " & u.FirstName & " " & u.LastName, "Company: " & If(u.Company <> String.Empty, u.Company, "N/A"),
            "E-mail: " & u.Email, "Subscription: " & kind, "Start date: " & u.DateStart.ToShortDateString,
            If(u.ServiceType = "T", String.Format("Can import: {0} form result(s) in the next 30 days", Math.Max(0, u.ImportCountLeft)), "End date: " & u.DateEnd.ToShortDateString),
            "Databases: " & u.MaxDatabases})
    End Sub

    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogin.Click
        ' Without this reset, a Count of 3 would still allow one pass of the post-tested loop, and
        ' a single failure would end it at 4.
        Count = 0
        ' On failure the label keeps its earlier text.
        If Login() Then ShowInfo()
    End Sub
End Class
