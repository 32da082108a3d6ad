' Registration dialog for an add-on. The parameterised constructor fills the title, version and
' username from the supplied FenmelixRegistrationInfo and shows either the stored code or the
' placeholder UNREGISTERED. OK writes the code box back into that object. The click and leave
' handlers swap the placeholder for an empty box and back. TextChanged does nothing while bLoading
' is True.
Option Explicit On 
Option Strict On

Public Class FormAboutReg

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        bLoading = False

    End Sub

    'New
    Public Sub New(ByVal AddonTitle As String, ByVal AddonVersion As String, ByVal RegistrationInfo As FenmelixRegistrationInfo)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.lblAddonTitle.Text = AddonTitle
        ' The designer caption is kept and the add-on title is appended after a space.
        Me.Text = Me.Text + " " + AddonTitle
        Me.txtUsername.Text = RegistrationInfo.Username
        Me.lblVersion.Text = "Version: " & AddonVersion
        Me.m_reg = RegistrationInfo


        ' An empty stored code selects the prompt wording and the UNREGISTERED placeholder, which
        ' txtCode_Click and txtCode_Leave recognise only by this exact text.
        If RegistrationInfo.RegCode <> "" Then
            lblCode.Text = "Your registration number is:"
            txtCode.Text = RegistrationInfo.RegCode
        Else
            lblCode.Text = "Enter you registration number:"
            txtCode.Text = "UNREGISTERED"

        End If



    End Sub

#End Region


    ''' <summary>
    ''' The initialiser runs before the constructor body, so the flag is True while
    ''' InitializeComponent and the constructor set the code text. Only the parameterless
    ''' constructor sets it to False.
    ''' </summary>
    Dim bLoading As Boolean = True

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load fires after the constructor, so for serial-number registration this replaces
        ' whatever code text the constructor set and disables the box.
        If clsRegBySerialNumber.isRegBySerial Then
            Me.txtCode.Text = "SERIAL NUMBER REGISTERED"
            Me.txtCode.Enabled = False
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendors.example")

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Stores the box text as it stands, placeholder included, into the m_reg object set by the
        ' parameterised constructor.
        m_reg.RegCode = txtCode.Text
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Clipboard.SetDataObject(txtUsername.Text)

    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendors.example/order_page.htm")

    End Sub

    'REGISTRATION DATA
    Private m_reg As FenmelixRegistrationInfo

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Diagnostics.Process.Start("http://www.vendors.example")
    End Sub

    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        If bLoading Then Exit Sub

        ' Only the button's own DialogResult property changes here. The form's result on OK is
        ' still assigned explicitly in btnOK_Click.
        btnOK.DialogResult = DialogResult.Retry


    End Sub

    Private Sub txtCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.Click
        ' Clears the placeholder on click so the user types into an empty box. A real code is left
        ' untouched.
        If txtCode.Text = "UNREGISTERED" Then
            txtCode.Text = ""

        End If

    End Sub

    Private Sub txtCode_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.Leave
        ' Puts the placeholder back when the box is left empty, so the text matches what
        ' txtCode_Click checks for.
        If txtCode.Text = "" Then txtCode.Text = "UNREGISTERED"

    End Sub

End Class
