' Shows the properties of one remote file in a dialog. The constructor keeps the URLFile. Load
' starts a 100 ms timer and sets the wait cursor, so the form can appear before the remote lookup
' runs. The tick fetches the file's metadata and shared link through Plugin, fills the labels (or
' "N/A"), then reveals them. The copy button and link label later use the stored link.
#Region "Imports"

Imports System.Globalization
Imports Fenmelix.DropboxPlugin.DropNet
Imports Fenmelix.DropboxPlugin.DropNet.Exceptions
Imports Fenmelix.DropboxPlugin.DropNet.Models

#End Region

Public Class frmRemoteFileProperties

#Region "Declarations"
    Private _URLFile As URLFile                             'Remote File paramater

    Dim currentFile As MetaData
    Dim currentFileLink As String
#End Region

#Region "Public Functions"
    Public Sub New(URLFile As URLFile)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _URLFile = URLFile

    End Sub
#End Region

#Region "Private Events"
    Private Sub frmRemoteFileProperties_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' creating a timer that will fire only once
        Dim timer As New Timer
        timer.Interval = 100
        timer.Enabled = True
        AddHandler timer.Tick, AddressOf timer_tick
        Me.Cursor = Cursors.WaitCursor
        txtName.ReadOnly = True
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub timer_tick(sender As Object, e As EventArgs)
        Dim timer As Timer = DirectCast(sender, Timer)
        ' Disabled before the lookup, so the tick runs only once even if the call is slow.
        timer.Enabled = False
        Try
            currentFile = Plugin.GetRemoteFile(_URLFile.RemotePath)
        Catch ex As Exception
            If TypeOf ex Is DropboxException Then
                ' A status code of "0" is treated as not connected, and the dialog closes with No.
                ' Any other exception is swallowed, and currentFile stays Nothing, so the
                ' not-found branch runs.
                If DirectCast(ex, DropboxException).StatusCode = "0" Then
                    Plugin.DisplayNotConnectedMessage()
                    DialogResult = DialogResult.No
                    Return
                End If
            End If
        End Try
        If Not currentFile Is Nothing AndAlso Not currentFile.Is_Deleted Then
            ' the file was retrieved from dropbox
            currentFileLink = Plugin.GetSharedLink(currentFile)
            txtName.Text = currentFile.Name
            lbFileSize.Text = currentFile.Size
            ToolTip1.SetToolTip(LinkLabel1, currentFileLink)
            ' RoundtripKind keeps the time-zone kind carried in the date string.
            Dim datest As DateTime = DateTime.Parse(CStr(currentFile.ModifiedDate), Nothing, DateTimeStyles.RoundtripKind)
            lbUpdated.Text = String.Format("{0} {1}", datest.ToShortDateString, datest.ToShortTimeString)
            ' For example, RemotePath "/Docs/a.txt" with Name "a.txt" gives "/Docs". "/a.txt"
            ' gives "", which is shown as Root.
            Dim folder As String = _URLFile.RemotePath.Replace(String.Format("/{0}", currentFile.Name), "")
            lbFolder.Text = IIf(_URLFile.RemotePath = "/" OrElse folder = "", "Root", folder)
        Else
            ' File was not found - set some info anyway
            txtName.Text = "File Not Found in Dropbox."
            lbFileSize.Text = "N/A"
            lbFolder.Text = "N/A"
            LinkLabel1.Text = "N/A"
            lbUpdated.Text = "N/A"
            LinkLabel1.LinkArea = Nothing
        End If

        lbContacting.Visible = False
        txtName.Visible = True
        lbFileSize.Visible = True
        lbFolder.Visible = True
        LinkLabel1.Visible = True
        ' Shown only when a live file with a name was found, so the copy button only appears with
        ' a retrieved link.
        btnCopyLink.Visible = currentFile IsNot Nothing AndAlso Not currentFile.Is_Deleted AndAlso Not currentFile.Name Is Nothing
        lbUpdated.Visible = True

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnCopyLink_Click(sender As Object, e As EventArgs) Handles btnCopyLink.Click
        My.Computer.Clipboard.SetText(currentFileLink)
    End Sub

    Private Sub LinkLabel1_Click(sender As Object, e As EventArgs) Handles LinkLabel1.Click
        ' The link is never set when the file was not found, so the click does nothing then.
        If String.IsNullOrEmpty(currentFileLink) Then Return
        System.Diagnostics.Process.Start(currentFileLink)
    End Sub

    Private Sub txtName_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles txtName.GiveFeedback

    End Sub

    Private Sub txtName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtName.KeyPress
        ' Marking every key as handled discards typed characters, on top of ReadOnly.
        e.Handled = True
    End Sub
#End Region

End Class
