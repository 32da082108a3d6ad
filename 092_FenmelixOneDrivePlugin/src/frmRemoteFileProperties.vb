''' <summary>
''' Shows the properties of a remote OneDrive file, looked up by the RemoteID of the URLFile passed
''' in. Load only starts a 100 ms timer and a wait cursor. The first tick stops the timer, fetches
''' the file and then its parent folder through Plugin.GetRemoteFile, fills or blanks the labels,
''' reveals them and restores the cursor. A OneDriveException with StatusCode "0" shows the
''' not-connected message and cancels the dialog. The tick stores the file in currentFile, which the
''' copy-link and link-label handlers read later.
''' </summary>
Public Class frmRemoteFileProperties
    Dim _remoteFileID As String
    Dim _URLFile As URLFile
    Dim currentFile As Model.File
    Public Sub New(ByVal URLFile As URLFile)

        ' This call is required by the designer.
        InitializeComponent()
        _URLFile = URLFile
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub frmRemoteFileProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Running the fetch in a timer tick lets Load return first, so the form can be shown
        ' before the remote call runs.
        Dim tmr As New Timer()
        tmr.Interval = 100
        tmr.Enabled = True
        AddHandler tmr.Tick, AddressOf timer_tick
        Cursor = Cursors.WaitCursor
        txtName.ReadOnly = True
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub
    Private Sub timer_tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tmr As Timer = CType(sender, Timer)
        ' The timer is disabled before the fetch so the lookup runs only once instead of every 100
        ' ms.
        tmr.Enabled = False

        Try
            currentFile = Plugin.GetRemoteFile(_URLFile.RemoteID)

        Catch ex As Exception
            ' Only status "0" counts as not connected. Any other exception is swallowed and
            ' currentFile stays Nothing, so the not-found branch below runs.
            If TypeOf ex Is Exceptions.OneDriveException Then
                If (CType(ex, Exceptions.OneDriveException).StatusCode = "0") Then
                    Plugin.DisplayNotConnectedMessage()
                    Me.DialogResult = DialogResult.Cancel
                    Exit Sub
                End If
            End If


        End Try

        If currentFile IsNot Nothing AndAlso currentFile.Name IsNot Nothing Then
            txtName.Text = currentFile.Name
            ' Convert.ToInt32 rounds to the nearest whole KB, with ties going to the even number:
            ' 1536 bytes gives 1.5 and shows 2 KB, while 2560 bytes gives 2.5 and also shows 2 KB.
            lbFileSize.Text = String.Format("{0} KB", Convert.ToInt32(currentFile.Size / 1024))
            lbFileAccess.Text = currentFile.Shared_With.Access
            ToolTip1.SetToolTip(LinkLabel1, currentFile.Link)
            ' RoundtripKind keeps the UTC or offset information carried by the timestamp string.
            Dim createdTime As DateTime = Date.Parse(currentFile.Created_Time, Nothing, System.Globalization.DateTimeStyles.RoundtripKind)
            Dim updatedTime As DateTime = Date.Parse(currentFile.Updated_Time, Nothing, System.Globalization.DateTimeStyles.RoundtripKind)
            lbCreated.Text = String.Format("{0} {1}", createdTime.ToShortDateString(), createdTime.ToShortTimeString())
            lbUpdated.Text = String.Format("{0} {1}", updatedTime.ToShortDateString(), updatedTime.ToShortTimeString())
            Dim parentFolder As Model.File = Nothing
            Try
                ' If the parent lookup fails with any status other than "0", the folder label
                ' keeps its designer text.
                parentFolder = Plugin.GetRemoteFile(currentFile.Parent_Id)
            Catch ex As Exception
                If TypeOf ex Is Exceptions.OneDriveException Then
                    If (CType(ex, Exceptions.OneDriveException).StatusCode = "0") Then
                        Plugin.DisplayNotConnectedMessage()
                        Me.DialogResult = DialogResult.Cancel
                        Exit Sub
                    End If
                End If

            End Try
            ' The top-level folder, named "OneDrive", is shown as "Root".
            If parentFolder IsNot Nothing Then lbFolder.Text = IIf(parentFolder.Name = "OneDrive", "Root", parentFolder.Name)
        Else
            txtName.Text = "File Not Found in OneDrive."
            lbFileSize.Text = "N/A"
            lbFileAccess.Text = "N/A"
            lbFolder.Text = "N/A"
            LinkLabel1.Text = "N/A"
            lbCreated.Text = "N/A"
            lbUpdated.Text = "N/A"
            ' An empty link area keeps the "N/A" text from looking clickable.
            LinkLabel1.LinkArea = New Windows.Forms.LinkArea(0, 0)
        End If
        lbContacting.Visible = False
        txtName.Visible = True
        lbFileAccess.Visible = True
        lbFileSize.Visible = True
        lbFolder.Visible = True
        LinkLabel1.Visible = True
        ' The copy button appears only when a file was found, because btnCopyLink_Click reads
        ' currentFile.Link with no null check.
        btnCopyLink.Visible = currentFile IsNot Nothing AndAlso currentFile.Name IsNot Nothing
        lbCreated.Visible = True
        lbUpdated.Visible = True
        Cursor = Cursors.Default
    End Sub
    Private Sub btnCopyLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyLink.Click
        My.Computer.Clipboard.SetText(currentFile.Link)
    End Sub
    Private Sub LinkLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel1.Click
        If currentFile IsNot Nothing AndAlso currentFile.Link IsNot Nothing Then
            System.Diagnostics.Process.Start(currentFile.Link)
        End If
    End Sub
    Private Sub txtName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress
        ' Swallowing every key press adds to ReadOnly, so the name can be selected but never
        ' edited.
        e.Handled = True
    End Sub
End Class
