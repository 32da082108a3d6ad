Friend Class FormError

    Dim m_sSubject As String
    Dim m_sMessage As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal Message As String)

        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_sSubject = String.Format("{0} Error Report", Plugin.ThisAddon.Name)
        ' {2} is CRLF, doubled to leave blank lines: name and version with "Error Description:",
        ' the message, then the host product and version.
        m_sMessage = String.Format("{0} {1} Error Description:{2}{2}{3}{2}{2}{4}", Plugin.ThisAddon.Name, Plugin.ThisAddon.Version, vbCrLf, Message, Application.ProductName & " " & Application.ProductVersion)
    End Sub

    Public Sub New(ByVal AddonName As String, ByVal VersionNumber As String, ByVal Message As String)

        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_sSubject = String.Format("{0} Error Report", AddonName)
        m_sMessage = String.Format("{0} {1} Error Description:{2}{2}{3}{2}{2}{4}", AddonName, VersionNumber, vbCrLf, Message, Application.ProductName & " " & Application.ProductVersion)
    End Sub

    ''' <summary>
    ''' Applied on load because the constructors fill these fields after InitializeComponent; this
    ''' also replaces the designer's placeholder text.
    ''' </summary>
    Private Sub FormError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = m_sSubject
        txtErrorMessage.Text = m_sMessage
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Clipboard.SetDataObject(txtErrorMessage.Text)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
        ' Close alone only dismisses the dialog; Application.Exit also ends the host application.
        Application.Exit()
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            ' The body is percent-encoded, because an ampersand in the body would start a new
            ' mailto field.
            Dim strProcess As String = "mailto:support@vendors.example?Subject=" & m_sSubject & "&Body=" & Uri.EscapeDataString(m_sMessage)
            Dim objProc As Process = Process.Start(strProcess)
        Catch ex As Exception
            ' No email support   
        End Try

    End Sub

    ''' <summary>
    ''' Only dismisses the dialog; the error is ignored and the host keeps running.
    ''' </summary>
    Private Sub btnContinue_Click(sender As Object, e As EventArgs) Handles btnContinue.Click
        Me.Close()
    End Sub
End Class
