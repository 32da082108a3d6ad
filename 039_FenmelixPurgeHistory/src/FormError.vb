''' <summary>
''' Shows an error report in a window. A constructor builds a subject line and a multi-line message
''' from an add-on name, a version and the caller's text, and the Load handler puts them into the
''' title bar and the text box. The one-argument constructor takes the name and version from
''' ThisAddon. The parameterless constructor leaves both strings unset. The buttons copy the message
''' to the clipboard, open an email draft holding it, close only the window, or close it and exit
''' the application.
''' </summary>
Friend Class FormError
	Inherits System.Windows.Forms.Form

	Private m_sSubject As String
	Private m_sMessage As String

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Sub New(ByVal Message As String)
		InitializeComponent()

		m_sSubject = String.Format("{0} Error Report", ThisAddon.Name)
		' {2} is vbCrLf, so the text reads "<name> <version> Error Description:", then a blank
		' line, the message, a blank line, and the host product's name and version.
		m_sMessage = String.Format("{0} {1} Error Description:{2}{2}{3}{2}{2}{4}", ThisAddon.Name, _
																					ThisAddon.Version, _
																					vbCrLf, _
																					Message, _
																					Application.ProductName & " " & Application.ProductVersion)
	End Sub

	Public Sub New(ByVal AddonName As String, ByVal VersionNumber As String, ByVal Message As String)
		InitializeComponent()

		m_sSubject = String.Format("{0} Error Report", AddonName)
		m_sMessage = String.Format("{0} {1} Error Description:{2}{2}{3}{2}{2}{4}", AddonName, _
																					VersionNumber, _
																					vbCrLf, _
																					Message, _
																					Application.ProductName & " " & Application.ProductVersion)
	End Sub

	Private Sub FormError_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Text = m_sSubject
		Me.txtErrorMessage.Text = m_sMessage
	End Sub

	Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
		Clipboard.SetDataObject(txtErrorMessage.Text)
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Me.Close()
		Application.Exit()
	End Sub

	Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
		' The body is percent-encoded, so its text cannot start another mailto parameter.
		Process.Start("mailto:support@softdev.example?Subject=" & m_sSubject & "&Body=" & Uri.EscapeDataString(m_sMessage))
	End Sub

	Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
		Me.Close()
	End Sub
End Class
