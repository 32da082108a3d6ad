' Lets the user set five toolbar on/off flags that are stored in a per-user registry subkey under
' the application key. Load opens the subkey and fills the check boxes, OK writes the boxes back,
' and Closed releases the subkey.
Imports Microsoft.Win32

Public Class FormIntegrate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Registry path under the current-user hive; the Application\Integrate subkey is opened
    ''' beneath it.
    ''' </summary>
    Private m_sAppKey As String

    Public Sub New(ByVal Icon As System.Drawing.Icon, ByVal AppKey As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Icon = Icon
        m_sAppKey = AppKey

    End Sub

    Private KeyIntegrate As Microsoft.Win32.RegistryKey

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' CInt of a Boolean gives -1 for checked and 0 for unchecked, which matches the "-1" that
        ' Load tests for. Key is only set in Load, so this step relies on Load having run first.
        Key.SetValue("ToolbarCompany", CInt(chkCompany.Checked))
        Key.SetValue("ToolbarGroup", CInt(chkGroup.Checked))
        Key.SetValue("ToolbarCalendar", CInt(chkCalendar.Checked))
        Key.SetValue("ToolbarOpportunity", CInt(chkOpportunity.Checked))
        Key.SetValue("ToolbarTask", CInt(chkTask.Checked))
        Me.Close()

    End Sub

    Private Sub FormIntegrate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CreateSubKey opens the subkey for writing and creates it on first use. A missing value
        ' falls back to "0", so new settings start unchecked.
        Key = Registry.CurrentUser.CreateSubKey(m_sAppKey & "\Application\Integrate")
        chkCompany.Checked = Key.GetValue("ToolbarCompany", "0") = "-1"
        chkGroup.Checked = Key.GetValue("ToolbarGroup", "0") = "-1"
        chkCalendar.Checked = Key.GetValue("ToolbarCalendar", "0") = "-1"
        chkOpportunity.Checked = Key.GetValue("ToolbarOpportunity", "0") = "-1"
        chkTask.Checked = Key.GetValue("ToolbarTask", "0") = "-1"

    End Sub

    Private Sub FormIntegrate_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Releases the registry handle; the check covers a Key that was never set.
        If Not Key Is Nothing Then
            Key.Close()
            Key = Nothing
        End If

    End Sub

End Class
