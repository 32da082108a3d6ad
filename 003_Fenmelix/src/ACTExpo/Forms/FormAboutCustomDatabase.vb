Namespace ACTExpo.Forms
Public Class FormAboutCustomDatabase

    Private _addon As FenmelixCustomDatabase
    Private _ACTAPPL As Act.UI.ActApplication

#Region "  Constructors  "

    Public Sub New(ByVal addon As FenmelixAddon, ByVal ACTAPPL As Act.UI.ActApplication)
        InitializeComponent()
        ' Throws InvalidCastException unless addon is a FenmelixCustomDatabase.
        _addon = CType(addon, FenmelixCustomDatabase)
        _ACTAPPL = ACTAPPL
    End Sub

#End Region

#Region "  Methods / Functions  "

    Private Sub frmAboutCustomDatabase_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = String.Format("About {0}", _addon.Name)

        lblAddonTitle.Text = _addon.Name

        lbCopyright.Text = _addon.Copyright
        lnkSupport.Text = _addon.SupportEmailOrURL
    End Sub

    Private Sub lnkEmailAddress_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSupport.LinkClicked
        ' Text containing @ gets a mailto: prefix; anything else goes to Process.Start unchanged.
        If lnkSupport.Text.Contains("@") Then
            Process.Start(String.Format("mailto:{0}", lnkSupport.Text))
        Else
            Process.Start(lnkSupport.Text)
        End If
    End Sub

    Private Sub btnLicenses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicenses.Click

        Dim frm As New FormCustomDatabaseLicenseStatus(_addon, _ACTAPPL)
        frm.ShowDialog()

    End Sub

#End Region
End Class
End Namespace
