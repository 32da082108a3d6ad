''' <summary>
''' Shows five toolbar options as check boxes and keeps them as per-user registry values under the
''' application key's Integrate subkey. Load opens that key and fills the boxes; OK writes them back
''' and closes; Cancel closes without writing; closing releases the key.
''' </summary>
Public Class FormIntegrate

    Public Sub New(ByVal Icon As Icon, ByVal AppKey As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Change form icon
        Me.Icon = Icon

        m_sAppKey = AppKey
    End Sub

    Private KeyIntegrate As Microsoft.Win32.RegistryKey
    Private m_sAppKey As String
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' CInt(True) is -1 and CInt(False) is 0, so a checked box is stored as -1, which Load
        ' reads back by comparing with "-1".
        KEY.SetValue("ToolbarCompany", CInt(chkCompany.Checked))

        KEY.SetValue("ToolbarGroup", CInt(chkGroup.Checked))

        KEY.SetValue("ToolbarCalendar", CInt(chkCalendar.Checked))

        KEY.SetValue("ToolbarOpportunity", CInt(chkOpportunity.Checked))

        KEY.SetValue("ToolbarTask", CInt(chkTask.Checked))

        Close()

    End Sub

    Private Sub FormIntegrate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CreateSubKey opens the subkey or creates it, so on first use no values exist and each
        ' box falls back to the "0" default, unchecked.
        KEY = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(m_sAppKey & "\Application\Integrate")

        chkCompany.Checked = (KEY.GetValue("ToolbarCompany", "0") = "-1")

        chkGroup.Checked = (KEY.GetValue("ToolbarGroup", "0") = "-1")

        chkCalendar.Checked = (KEY.GetValue("ToolbarCalendar", "0") = "-1")

        chkOpportunity.Checked = (KEY.GetValue("ToolbarOpportunity", "0") = "-1")

        chkTask.Checked = (KEY.GetValue("ToolbarTask", "0") = "-1")

    End Sub

    Private Sub FormIntegrate_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The key is only set once Load has run.
        If KEY IsNot Nothing Then KEY.Close()
    End Sub


End Class
