' An about dialog for an add-on. The constructor stores the add-on, and the Load handler fills the
' title label, window caption and version label from it. Clicking the version label opens a second
' dialog listing assembly details, while the link label and picture box open a web page. The
' add-on must be supplied before the form loads, since these handlers read it.
Option Strict Off
Option Explicit On
Namespace ACTExpo.Forms
''' <summary>
''' Summary of FormAboutFree.
''' </summary>
Public Class FormAboutFree

    Private _Addon As FenmelixAddon

    Public Sub New(ByVal Addon As FenmelixAddon)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _Addon = Addon

    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Ampersands are doubled because a label treats a single & as a mnemonic marker, so "A&B"
        ' would otherwise show as "AB".
        Me.lblAddonTitle.Text = _Addon.Name.Replace("&", "&&")
        Me.Text += " " + _Addon.Name
        Me.lbVersion.Text = "Version: " & _Addon.AssemblyInfo.Version.ToString()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' Any failure to start the browser is caught and ignored, so the click then does
            ' nothing.
            System.Diagnostics.Process.Start("http://www.fenmelix.com")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub lbVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbVersion.Click
        Dim CallingAsm As System.Reflection.Assembly = Nothing
        Dim EntryAsm As System.Reflection.Assembly = Nothing
        Try
            ' If either lookup throws, its variable stays Nothing and is passed on unchanged.
            CallingAsm = System.Reflection.Assembly.GetCallingAssembly()
        Catch ex As Exception
        End Try
        Try
            EntryAsm = System.Reflection.Assembly.GetEntryAssembly()
        Catch ex As Exception
        End Try
        Dim CallingAsmInfo As New ExecutingAssemblyInformation(CallingAsm)
        Dim EntryAsmInfo As New ExecutingAssemblyInformation(EntryAsm)
        Dim InfoDialog As New FormInfo
        ' The text has three blocks separated by blank lines: the add-on, the calling assembly,
        ' then the entry assembly.
        InfoDialog.Information = _Addon.AssemblyInfo.Title + " v." + _Addon.AssemblyInfo.Version + vbCrLf + _Addon.AssemblyInfo.Location + vbCrLf + vbCrLf
        InfoDialog.Information += CallingAsmInfo.Title + " v." + CallingAsmInfo.Version + vbCrLf + CallingAsmInfo.Location + vbCrLf + vbCrLf
        InfoDialog.Information += EntryAsmInfo.ToString + vbCrLf + EntryAsmInfo.Location
        InfoDialog.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        InfoDialog.Dispose()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Try
            System.Diagnostics.Process.Start("http://www.fenmelix.com")
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
