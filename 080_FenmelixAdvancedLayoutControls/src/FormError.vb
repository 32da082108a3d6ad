' Builds an error report window whose title and report text come from a constructor. The Load
' handler copies them into the window title and the text box. Its buttons copy the report to the
' clipboard, open a mail message holding it, close the window, or close it and exit the whole
' application.
Imports Microsoft

Public Class FormError

	Private m_sSubject As String
	Private m_sMessage As String

	''' <summary>
	''' Leaves both fields unset, so Load shows an empty title and an empty text box.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Public Sub New(ByVal Message As String)
		MyBase.New()

		InitializeComponent()

		m_sSubject = String.Format("{0} Error Report", cAppName)
		' With name A, version 1.0 and message M, {2} is vbCrLf each time, giving "A 1.0 Error
		' Description:", a blank line, M, a blank line, then the host product's name and version.
		m_sMessage = String.Format("{0} {1} Error Description:{2}{2}{3}{2}{2}{4}", cAppName, cAppVersion, vbCrLf, Message, _
			System.Windows.Forms.Application.ProductName & " " & System.Windows.Forms.Application.ProductVersion)
	End Sub

	''' <summary>
	''' Lets a caller supply its own name and version instead of the module-wide ones.
	''' </summary>
	Public Sub New(ByVal AddonName As String, ByVal VersionNumber As String, ByVal Message As String)
		MyBase.New()

		InitializeComponent()

		m_sSubject = String.Format("{0} Error Report", AddonName)
		m_sMessage = String.Format("{0} {1} Error Description:{2}{2}{3}{2}{2}{4}", AddonName, VersionNumber, vbCrLf, Message, _
			System.Windows.Forms.Application.ProductName & " " & System.Windows.Forms.Application.ProductVersion)
	End Sub

	''' <summary>
	''' Runs after the constructor, so the fields are already filled here.
	''' </summary>
	Private Sub FormError_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Me.Text = m_sSubject

		txtErrorMessage.Text = m_sMessage

	End Sub

	Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click

		System.Windows.Forms.Clipboard.SetDataObject(txtErrorMessage.Text)

	End Sub

	Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

		Me.Close()
		' OK ends the whole application, while Continue below only closes this window.
		System.Windows.Forms.Application.Exit()

	End Sub

	Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

		' The body is percent-encoded so it cannot start extra mailto fields.
		System.Diagnostics.Process.Start("mailto:support@fenmelix.com" & "?Subject=" & m_sSubject & "&Body=" & Uri.EscapeDataString(m_sMessage))

	End Sub

	Private Sub btnContinue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnContinue.Click
		Me.Close()
	End Sub
End Class
