' Lets the user view and edit a form's Facebook pixel snippets for the main page and the thank-you
' page, stored on the AutomaticWebForms.com service. Load fetches the form's tracking data into
' trackingData and fills both text boxes. OK then sends either an add or an update, depending on
' whether trackingData is Nothing. FormClosing saves the window size that Load restores.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmfacebookPixels

    Private _currentForm As AutoFormV2
    ''' <summary>
    ''' This field is shared between Load and OK. When it is Nothing, no server record is known.
    ''' Otherwise it is the fetched object, whose other members go back unchanged on update.
    ''' </summary>
    Private trackingData As TrackingData
    Private txtBoxList As New List(Of TextBox) From {txtPixelMainPage}

    Private pixels() As String

    Public Sub New(ByVal currentForm As AutoFormV2)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _currentForm = currentForm
    End Sub

    Private Sub frmfacebookPixels_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' If the fetch throws, the error is reported, trackingData stays Nothing and OK is
            ' disabled, so the dialog can only be cancelled.
            trackingData = Plugin.ServiceClient.GetFormTrackingData(_currentForm.ID, Plugin.CustomerUser.APIKey)
        Catch ex As Exception
            MessageBox.Show("Unable to load the tracking data from the AutomaticWebForms.com server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnOK.Enabled = False
        End Try

        If trackingData IsNot Nothing AndAlso trackingData.FacebookPixel IsNot Nothing Then
            With trackingData.FacebookPixel
                ' The service text uses bare LF breaks, and a TextBox only shows CRLF breaks, so
                ' "a" LF "b" becomes "a" CRLF "b".
                txtPixelMainPage.Text = .MainPage.Replace(vbLf, ControlChars.NewLine)
                txtPixelThankYou.Text = .ThankYouPage.Replace(vbLf, ControlChars.NewLine)
            End With
        End If

        ' FormClosing stores the size as text, so it is converted back with CInt.
        Me.Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.GOOGLETRACKING_WINDOW_WIDTH))
        Me.Height = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.GOOGLETRACKING_WINDOW_HEIGHT))
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes a modal dialog, which also raises FormClosing and saves the
        ' size.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmfacebookPixels_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The size is written to the User location and read back at load from all locations.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.GOOGLETRACKING_WINDOW_WIDTH, CStr(Me.Width), Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.GOOGLETRACKING_WINDOW_HEIGHT, CStr(Me.Height), Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' The text is sent as typed, with CRLF breaks; it is not converted back to LF.
        Dim details As New FacebookPixelDetails
        details.MainPage = txtPixelMainPage.Text
        details.ThankYouPage = txtPixelThankYou.Text

        ' trackingData is still Nothing when the load found no record or an earlier add failed, so
        ' an add is sent instead of an update.
        If trackingData Is Nothing Then
            trackingData = New TrackingData
            trackingData.FacebookPixel = details

            If Plugin.ServiceClient.AddFormTrackingData(_currentForm.ID, Plugin.CustomerUser.APIKey, trackingData) Then
                MessageBox.Show("Your changes have been successfully saved on the AutomaticWebForms.com server.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                MessageBox.Show("Unable to save your changes on the AutomaticWebForms.com server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Resetting trackingData makes the next OK retry an add rather than update a
                ' record that was never stored.
                trackingData = Nothing
            End If
        Else
            trackingData.FacebookPixel = details

            If Plugin.ServiceClient.UpdateFormTrackingData(_currentForm.ID, Plugin.CustomerUser.APIKey, trackingData) Then
                MessageBox.Show("Your changes have been successfully saved on the AutomaticWebForms.com server.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                ' DialogResult is left unset, so the dialog stays open with the edits for another
                ' attempt.
                MessageBox.Show("Unable to save your changes on the AutomaticWebForms.com server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub
End Class
