' Lets the user edit the data file paths for contacts, groups and companies, the reference label,
' the icon option, the administrators-only setting and tracing, reading them from the shared
' Plugin state and the registry on load. The load handler sets the controls while loading is
' flagged, so the tracing handler shows its restart message only for user changes. The OK handler
' writes everything back, using the registry key the load handler opened, and reloads the tooltip
' manager when the current view's file path changed. The browse buttons share one handler that
' picks the target text box from the sender.
Partial Public Class frmPreferences

#Region " Publics "

    ''' <summary>
    ''' Set by the OK handler; true when the data file path for the current view differs from the
    ''' one stored before OK was pressed.
    ''' </summary>
    Public CurrentLocationHasChanged As Boolean

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler btnOK.Click, AddressOf btnOK_Click

    End Sub

    Public Sub New(ByVal FormTitle As String, FormIcon As Icon, LabelColl As CheckedListBox.CheckedItemCollection)
        MyBase.New()

        ' Initialize the form
        InitializeComponent()

        ' Give the window a title and an icon
        Me.Text = FormTitle
        Me.Icon = FormIcon
        ' These are the caller's checked labels; the load handler fills the label combo from them.
        _LabelColl = LabelColl
        AddHandler btnOK.Click, AddressOf btnOK_Click

    End Sub

#Region " Privates "

    Private _LabelColl As CheckedListBox.CheckedItemCollection
    ''' <summary>
    ''' True while the load handler sets controls, so change events can tell programmatic changes
    ''' from user ones.
    ''' </summary>
    Private bLoading As Boolean
    Private Key As Microsoft.Win32.RegistryKey

#End Region

#Region " Events Handlers "

    Private Sub FormLocation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Show the current location
        bLoading = True
        ' The stored paths are indexed 0 for contacts, 1 for groups and 2 for companies, the same
        ' order the OK handler uses.
        txtContactLocation.Text = Plugin.CurrentDBPrefs(0)
        txtCompanyLocation.Text = Plugin.CurrentDBPrefs(2)
        txtGroupLocation.Text = Plugin.CurrentDBPrefs(1)
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")
        ' A missing TracingOn value reads as "0", so tracing starts unchecked.
        If Key.GetValue("TracingOn", "0") = "1" Then
            chkTracingOn.Checked = True
        Else
            chkTracingOn.Checked = False
        End If
        chkAdmin.Checked = Plugin.Preferences.RestrictedToAdmin

        ' Show the available labels
        cboLabels.DisplayMember = "Text"
        ' An empty first entry lets the user choose no label.
        cboLabels.Items.Add("")
        For i As Integer = 0 To _LabelColl.Count - 1
            cboLabels.Items.Add(_LabelColl(i))
        Next

        ' Current label is for references only, so it cannot be modified in "All tooltips" view
        If Plugin.CurrentView = TooltipView.ReferencesOnly Then
            cboLabels.Enabled = True
            If Plugin.Preferences.ReferenceLabel <> String.Empty Then
                For i As Integer = 0 To cboLabels.Items.Count - 1
                    ' The empty string entry has no Text member, so the late-bound lookup throws
                    ' for it and the catch moves on to the next item.
                    Try
                        If cboLabels.Items(i).Text = Plugin.Preferences.ReferenceLabel Then
                            cboLabels.SelectedIndex = i
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If
        Else
            cboLabels.Enabled = False
        End If
        chkIcon.Checked = Plugin.Preferences.UseIcon
        bLoading = False

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseGroup.Click, btnBrowseCompany.Click, btnBrowseContact.Click

        Dim tb As TextBox
        If sender Is btnBrowseContact Then
            tb = txtContactLocation
        ElseIf sender Is btnBrowseCompany Then
            tb = txtCompanyLocation
        ElseIf sender Is btnBrowseGroup Then
            tb = txtGroupLocation
        End If

        With dlgFile
            .Filter = "Data files (*.xml)|*.xml"
            ' The dialog is pre-filled only when the current path names an existing file.
            If System.IO.File.Exists(tb.Text) Then .FileName = tb.Text
            If .ShowDialog = DialogResult.OK Then
                tb.Text = .FileName
            End If
        End With

    End Sub

    ''' <summary>
    ''' Keeps the data file of each record type, the reference label, the icon and the
    ''' administrators-only setting in the preferences (saved at logoff) and tracing in the
    ''' registry. A new data file for the current view is loaded at once.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Locations() As TextBox = {txtContactLocation, txtGroupLocation, txtCompanyLocation}
        ' This comparison runs before the loop below overwrites the stored paths. The current
        ' view's value is used as the index, so view values must follow the 0 contact, 1 group, 2
        ' company order.
        CurrentLocationHasChanged = Plugin.CurrentDBPrefs(Plugin.CurrentView) <> Locations(Plugin.CurrentView).Text
        For i As Integer = 0 To Locations.GetUpperBound(0)
            Plugin.CurrentDBPrefs(i) = Locations(i).Text
        Next
        If cboLabels.Enabled Then
            ' A blank or missing selection is not a Control, so the label is cleared.
            Plugin.Preferences.ReferenceLabel = If(TypeOf cboLabels.SelectedItem Is Control, cboLabels.SelectedItem.Text, "")
        End If
        Plugin.Preferences.UseIcon = chkIcon.Checked
        ' Checking the box stores 0 as the code; unchecking it stores the admin authorization
        ' code.
        Plugin.Preferences.Code = If(chkAdmin.Checked, 0, Plugin.Preferences.AdminAuthorizationCode)
        Key.SetValue("TracingOn", If(chkTracingOn.Checked, "1", "0"))
        If CurrentLocationHasChanged Then
            ' Only the file for the current view is reloaded here.
            Plugin.FieldTooltipMgr = FieldTooltipManager.Load(Plugin.CurrentDBPrefs(Plugin.CurrentView))
        End If
        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub chkTracingOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTracingOn.CheckedChanged
        If Not bLoading Then
            If chkTracingOn.Checked Then
                MessageBox.Show("Tracing has been enabled. Please close and restart ACT!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

#End Region

End Class
