' Lets the user choose toolbar items and saves each choice in the current user's registry as -1
' (on) or 0 (off). Load opens or creates the Integrate subkey under the constructor's key and
' fills the checkboxes from it. OK writes all six values back, and both buttons close the key, so
' Load must run before either button.
Option Strict Off
Option Explicit On 
Imports Microsoft.Win32
Public Class FormIntegrate
	Dim KeyIntegrate As RegistryKey
	Dim m_sAppKey As String
	Public Sub New(ByVal Icon As Icon, ByVal AppKey As String)
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
		Me.Icon = Icon
		' Root registry path; Load appends \Application\Integrate to it.
		m_sAppKey = AppKey
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Key.Close()
		Me.Close()
	End Sub
	
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Key.SetValue("ToolBarContact", IIf(chkContact.Checked, -1, 0))
		Key.SetValue("ToolbarCompany", IIf(chkCompany.Checked, -1, 0))
		Key.SetValue("ToolbarGroup", IIf(chkGroup.Checked, -1, 0))
		Key.SetValue("ToolbarCalendar", IIf(chkCalendar.Checked, -1, 0))
		Key.SetValue("ToolbarOpportunity", IIf(chkOpportunity.Checked, -1, 0))
		Key.SetValue("ToolbarTask", IIf(chkTask.Checked, -1, 0))
		Key.Close()
		Me.Close()
	End Sub
	
	Private Sub FormIntegrate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' These three stay disabled, so OK can only write back the state that was loaded.
		chkOpportunity.Enabled = False
		chkCalendar.Enabled = False
		chkTask.Enabled = False
        Key = Registry.CurrentUser.CreateSubKey(m_sAppKey & "\Application\Integrate")

        ' A missing value uses the default given here: Contact, Company and Group start checked,
        ' the rest unchecked. With Option Strict Off, a stored -1 compares equal to "-1", so it
        ' shows as checked.
        chkContact.Checked = IIf(Key.GetValue("ToolbarContact", "-1") = "-1", True, False)
        chkCompany.Checked = IIf(Key.GetValue("ToolbarCompany", "-1") = "-1", True, False)
        chkGroup.Checked = IIf(Key.GetValue("ToolbarGroup", "-1") = "-1", True, False)
        chkCalendar.Checked = IIf(Key.GetValue("ToolbarCalendar", "0") = "-1", True, False)
        chkOpportunity.Checked = IIf(Key.GetValue("ToolbarOpportunity", "0") = "-1", True, False)
        chkTask.Checked = IIf(Key.GetValue("ToolbarTask", "0") = "-1", True, False)
    End Sub
End Class
