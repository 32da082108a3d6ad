' Presents pending add-on updates and can install the newest one. On load, each SoftUpdate is
' appended to the description box as a text block. Update now downloads the file at the last list
' entry's URL through the service client, writes it to the temp folder under the URL's file name,
' starts it and then closes the ACT application, while OK just dismisses the dialog.
Imports System.IO

Public Class frmSoftwareUpdate
    Private _lstUpdates As List(Of AutoForms.SoftUpdate)

    Public Sub New(ByVal lstUpdates As List(Of AutoForms.SoftUpdate))
        Me.InitializeComponent()

        Me._lstUpdates = lstUpdates
    End Sub

    Private Sub frmSoftwareUpdate_Load(sender As Object, e As EventArgs) Handles Me.Load
        For Each u As AutoForms.SoftUpdate In Me._lstUpdates
            ' Every "|" in a description becomes a line break. For example, version 2.1 with
            ' description "a|b" gives "v.2.1 - <Level> update", a dashed line, "a" and "b" on
            ' separate lines, then a blank line.
            Me.txtDescription.Text &= String.Format("v.{1} - {2} update{0}- - - - - - - - - - - - - - - - - - - -{0}{3}{0}{0}", _
                                            New Object() {vbNewLine, u.Version, u.Level.ToString, u.Description.Replace("|", vbNewLine)})
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.software-updates.example/_redirections/awfprogramupdate.htm")
    End Sub

    Private Sub btnUpdateNow_Click(sender As Object, e As EventArgs) Handles btnUpdateNow.Click
        Me.Cursor = Cursors.WaitCursor

        Dim downloadFile() As Byte = Nothing
        Try
            ' The last list entry is taken as the newest update. If the download fails, the error
            ' is shown and downloadFile stays Nothing.
            downloadFile = Plugin.ServiceClient.GetLastUpdate(Me._lstUpdates(Me._lstUpdates.Count - 1).URL)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Dim filePath = Path.Combine(Path.GetTempPath, Path.GetFileName(Me._lstUpdates(Me._lstUpdates.Count - 1).URL))

        Dim fi As New FileInfo(filePath)

        ' Any file left at that path from an earlier run is removed before the new bytes are
        ' written.
        If fi.Exists Then fi.Delete()
        Me.Cursor = Cursors.Default

        ' The confirmation appears only after a successful download, and Cancel leaves ACT open
        ' without saving anything.
        If downloadFile IsNot Nothing AndAlso MessageBox.Show("ACT! will now close.", Plugin.ThisAddon.Name, MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
            ACTRecords.SaveDownloadedFileToComputer(downloadFile, filePath)
            Try
                Process.Start(filePath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' If the downloaded file cannot be started, ACT is not closed.
                Return
            End Try
            Plugin.ACTAPPL.Close()
        End If
    End Sub

End Class
