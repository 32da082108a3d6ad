Option Explicit On 

Imports System.Windows.Forms


''' <summary>
''' Error-report dialog. The constructors build the subject and body, and Load copies them into the
''' title bar and text box.
''' </summary>
Friend Class FormError

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

    Public Sub New(ByVal Message As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_sSubject = String.Format("{0} Error Report", Plugin.ThisAddon.Name)
        ' The body reads "Name Version Error Description:", a blank line, the message, a blank
        ' line, then the host product name and version.
        m_sMessage = String.Format("{0} {1} Error Description:{2}{2}{3}{2}{2}{4}", _
                                   Plugin.ThisAddon.Name, Plugin.ThisAddon.Version, _
                                   vbCrLf, Message, _
                                   Application.ProductName & " " & Application.ProductVersion)

    End Sub

	Public Sub New(ByVal AddonName As String, ByVal VersionNumber As String, ByVal Message As String)
		MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_sSubject = String.Format("{0} Error Report", AddonName)
        m_sMessage = String.Format("{0} {1} Error Description:{2}{2}{3}{2}{2}{4}", _
                                   AddonName, VersionNumber, vbCrLf, Message, _
                                   Application.ProductName & " " & Application.ProductVersion)

	End Sub

    Private m_sSubject As String
    Private m_sMessage As String

	Private Sub FormError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = m_sSubject
        txtErrorMessage.Text = m_sMessage
	End Sub

	Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
		Clipboard.SetDataObject(txtErrorMessage.Text)
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Me.Close()
		' Quit closes the dialog and then ends the whole host application, while Ignore only
		' closes the dialog.
		Application.Exit()
	End Sub

	Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
		Try
            ' The body is percent-encoded, because a raw "&" would start a new mailto field.
            ' A failure to start a mail client is ignored.
            Process.Start("mailto:support@company.example?Subject=" & m_sSubject & "&Body=" & Uri.EscapeDataString(m_sMessage))
        Catch ex As Exception
        End Try
	End Sub

    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        Me.Close()
    End Sub
End Class
