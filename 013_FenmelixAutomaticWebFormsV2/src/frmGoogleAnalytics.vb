' A modal dialog edits one text field of a form's tracking record on the remote service. The load
' handler fetches the whole record, shows the text and sizes the window from stored width and
' height settings. Closing writes the size back for the user. OK adds a new record when none was
' loaded and otherwise updates the loaded one, so its other fields go back as they came. Only a
' successful save sets DialogResult and closes the dialog.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' The form's Google Analytics tracking code (TrackingData.GoogleAnalytics), read from and saved on
''' the service as frmfacebookPixels does for the Facebook pixels; the other tracking data loaded at
''' open is sent back unchanged.
''' </summary>
Public Class frmGoogleAnalytics
    Inherits System.Windows.Forms.Form

    Private _currentForm As AutoFormV2
    ''' <summary>
    ''' Nothing when the service returned no record or the load threw. btnOK_Click reads this to
    ''' choose between adding and updating.
    ''' </summary>
    Private trackingData As TrackingData

    Friend WithEvents txtGoogleAnalytics As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    ''' <summary>
    ''' Cancel closes the dialog through its DialogResult. OK has none, so it closes only when
    ''' btnOK_Click sets DialogResult after a save.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal currentForm As AutoFormV2)
        _currentForm = currentForm
        Text = "Google Analytics"
        StartPosition = FormStartPosition.CenterParent
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        buttons.Controls.AddRange({btnOK, btnCancel})
        Controls.Add(txtGoogleAnalytics)
        Controls.Add(New Label With {.Text = "Paste the tracking code Google Analytics gives for this form:", .Dock = DockStyle.Top})
        Controls.Add(buttons)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub frmGoogleAnalytics_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' If this throws, trackingData stays Nothing and OK is disabled, so nothing can be
            ' saved from this session.
            trackingData = Plugin.ServiceClient.GetFormTrackingData(_currentForm.ID, Plugin.CustomerUser.APIKey)
        Catch ex As Exception
            MessageBox.Show("Unable to load the tracking data from the AutomaticWebForms.com server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnOK.Enabled = False
        End Try
        If trackingData IsNot Nothing AndAlso trackingData.GoogleAnalytics IsNot Nothing Then
            ' Bare line feeds become CR LF pairs so the multiline box breaks lines. For example,
            ' "a" LF "b" is shown on two lines.
            txtGoogleAnalytics.Text = trackingData.GoogleAnalytics.Replace(vbLf, ControlChars.NewLine)
        End If
        ' CInt requires the stored settings to hold numbers. They are written back as strings by
        ' the FormClosing handler.
        Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.GOOGLETRACKING_WINDOW_WIDTH))
        Height = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.GOOGLETRACKING_WINDOW_HEIGHT))
    End Sub

    Private Sub frmGoogleAnalytics_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, Cancel included, and stores the size at user level.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.GOOGLETRACKING_WINDOW_WIDTH, CStr(Width), Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.GOOGLETRACKING_WINDOW_HEIGHT, CStr(Height), Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim saved As Boolean
        If trackingData Is Nothing Then
            trackingData = New TrackingData With {.GoogleAnalytics = txtGoogleAnalytics.Text}
            ' A new record carries only the text, since there was nothing loaded to keep.
            saved = Plugin.ServiceClient.AddFormTrackingData(_currentForm.ID, Plugin.CustomerUser.APIKey, trackingData)
            ' A failed add leaves no record, so the next OK adds again.
            If Not saved Then trackingData = Nothing
        Else
            trackingData.GoogleAnalytics = txtGoogleAnalytics.Text
            ' The loaded object is changed in place, so its other tracking fields are sent back
            ' unchanged.
            saved = Plugin.ServiceClient.UpdateFormTrackingData(_currentForm.ID, Plugin.CustomerUser.APIKey, trackingData)
        End If
        If saved Then
            MessageBox.Show("Your changes have been successfully saved on the AutomaticWebForms.com server.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Setting DialogResult closes the modal dialog. On failure the dialog stays open so OK
            ' can be tried again.
            DialogResult = DialogResult.OK
        Else
            MessageBox.Show("Unable to save your changes on the AutomaticWebForms.com server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
