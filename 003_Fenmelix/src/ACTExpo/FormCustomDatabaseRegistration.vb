Imports System.Windows.Forms

Namespace ACTExpo
Public Class FormCustomDatabaseRegistration

#Region " Private Vars "
    Private _addon As FenmelixAddon
#End Region

    Public Sub New(ByVal addon As FenmelixAddon)
        InitializeComponent()
        ' Load reads this field, so it is set here before the form is shown.
        _addon = addon

    End Sub

    Private Sub FormCustomDatabaseRegistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = _addon.Name
        Me.lbAddonTitle.Text = _addon.Name
        Me.lbCopyright.Text = _addon.Copyright
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Process.Start(_addon.PurchaseURL)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' When the form is shown with ShowDialog, setting DialogResult closes it and returns OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
