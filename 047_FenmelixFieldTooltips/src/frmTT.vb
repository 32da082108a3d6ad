' Form for viewing and editing one label's tooltip. The constructor looks up that label's
' FieldTooltip through the shared manager. Load restores the saved window bounds from the registry
' and shows the text. On close, the edited text is written back and the bounds are saved. If the
' text differs from the label's tooltip, the label is updated and the tooltips are saved to the
' current view's database preferences.
Imports Microsoft.Win32

Public Class frmTT

    Public Sub New(ByVal Label As clsLabelWithTT, ByRef Tooltip As ToolTip)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _Label = Label
        _Tooltip = Tooltip
        Me.Text = _Label.LabelBehind.Text
        _FieldTooltip = Plugin.FieldTooltipMgr.GetTooltip(_Label.LabelBehind.Text)

    End Sub

    Private _Label As clsLabelWithTT
    Private _Tooltip As ToolTip
    Private _FieldTooltip As FieldTooltip

    Private Sub frmTT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")
        ' When no bounds are saved yet, the window opens at 500,500 with a size of 220×150.
        Me.Left = CInt(Key.GetValue("TTLeft", 500))
        Me.Top = CInt(Key.GetValue("TTTop", 500))
        Me.Width = CInt(Key.GetValue("TTWidth", 220))
        Me.Height = CInt(Key.GetValue("TTHeight", 150))
        Key.Close()

        If Not _FieldTooltip Is Nothing Then
            txtTooltip.Text = _FieldTooltip.Text
            If _FieldTooltip.Text <> String.Empty Then
                ' Stripping the cEmpty marker makes a tooltip that was stored as empty show as a
                ' blank box.
                txtTooltip.Text = _FieldTooltip.Text.Replace(FieldTooltip.cEmpty, "")
            End If
        End If

        ' Places the caret after the last character so typing appends rather than replaces.
        txtTooltip.SelectionLength = 0
        If txtTooltip.Text <> String.Empty Then
            txtTooltip.SelectionStart = txtTooltip.Text.Length
        End If
        txtTooltip.Focus()
    End Sub

    Private Sub frmTT_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Keep text in local copy
        If Not _FieldTooltip Is Nothing Then
            ' Line breaks are stored as the placeholder instead of CRLF.
            _FieldTooltip.TooltipText = txtTooltip.Text.Replace(vbCrLf, FieldTooltip.cPlaceHolderForReturn)
        End If

        Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")
        Key.SetValue("TTleft", Me.Left)
        Key.SetValue("TTTop", Me.Top)
        Key.SetValue("TTWidth", Me.Width)
        Key.SetValue("TTHeight", Me.Height)
        Key.Close()

        ' An empty tooltip is stored on the label as the cEmpty marker, not as an empty string.
        ' The save uses the preferences entry indexed by the shared CurrentView.
        If Not _FieldTooltip Is Nothing AndAlso _Label.Tooltip <> _FieldTooltip.Text Then
            _Label.Tooltip = _FieldTooltip.Text
            If _Label.Tooltip = String.Empty Then
                _Label.Tooltip = FieldTooltip.cEmpty
            End If
            FieldTooltipManager.Save(Plugin.FieldTooltipMgr, Plugin.CurrentDBPrefs(Plugin.CurrentView))
        End If
    End Sub

    Private Sub Tooltip_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Close form if user clicks on it
        Close()
    End Sub

    Private Sub txtTooltip_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTooltip.KeyPress
        ' In read-only mode each keypress only brings up this message; the text is not changed.
        If txtTooltip.ReadOnly Then
            MessageBox.Show("Please see the administrator of the database if you want to modify the text of a tooltip.", Plugin.cAppName, MessageBoxButtons.OK)
        End If

    End Sub
End Class
