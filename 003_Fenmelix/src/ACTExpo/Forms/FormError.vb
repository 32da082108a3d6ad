' Shows an add-on error report and lets the user copy it, continue, or quit. The constructor
' builds the title and report text, which Load puts into the form. Load then asks the add-on's
' update checker for its status: if it is Obsolete, the report label is swapped for a download
' button and two update-first labels. Otherwise the report layout stays.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace ACTExpo.Forms
    Public Class FormError

        Private _Addon As FenmelixAddon
        Dim DownloadFile As String
        Private m_sSubject As String
        Private m_sMessage As String

        Sub New(ByVal Addon As FenmelixAddon, ByVal Message As String)
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            _Addon = Addon
            m_sSubject = "Error Report"
            ' vbCrLf fills {0}, so each {0}{0} leaves a blank line between the header, the message
            ' and the add-on list.
            m_sMessage = String.Format(
            "Error picked up by an Fenmelix add-on:{0}{0}{1}{0}{0}{2}",
            vbCrLf, Message, ExecutingAssemblyInformation.GetAllInstalledAddonsDesc()
            )
        End Sub

        Private Sub FormError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim oUpdate As Fenmelix.ACTExpo.Update

            Me.Text = m_sSubject
            Me.txtErrorMessage.Text = m_sMessage

            ' Set the report layout first, so a failed or non-obsolete update check leaves it in
            ' place.
            btnDownload.Visible = False
            lbUpdateFirst1.Visible = False
            lbUpdateFirst2.Visible = False
            lbReport.Visible = True
            Try
                oUpdate = New Fenmelix.ACTExpo.Update(_Addon)
                If oUpdate.GetUpdateStatus = Fenmelix.ACTExpo.Update.UpdateStatus.Obsolete Then
                    btnDownload.Visible = True
                    lbUpdateFirst1.Visible = True
                    lbUpdateFirst2.Visible = True
                    lbReport.Visible = False
                    Return
                End If
            Catch ex As Exception
            End Try
        End Sub

        Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
            Clipboard.SetDataObject(txtErrorMessage.Text)
        End Sub

        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Me.Close()
            ' Unlike Continue, OK ends the whole application after closing this form.
            Application.Exit()
        End Sub


        Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
            ' The body is percent-encoded so it does not break the mailto query.
            System.Diagnostics.Process.Start("mailto:support@vendor.example?Subject=" & m_sSubject & "&Body=" & Uri.EscapeDataString(m_sMessage))
        End Sub

        Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
            Me.Close()
        End Sub
    End Class
End Namespace
