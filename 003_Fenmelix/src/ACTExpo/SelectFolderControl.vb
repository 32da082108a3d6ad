' A user control that shows a folder path, lets the user pick a folder with a browse dialog, open
' it in the shell, or test read and write access to it. The textbox is the only store of the path:
' FolderPath and Text both read and write it directly. Description is kept in a field and handed
' to the dialog only when Browse is clicked. The permission check from the context menu first
' validates the path and checks that the folder exists, then GetPermissionCheck probes it, and the
' result chooses the message shown.
Namespace ACTExpo
Public Class SelectFolderControl

#Region " Enumerations "

    ''' <summary>
    ''' ReadConfirmed is a step inside GetPermissionCheck between the read probe and the write
    ''' probe; the click handler has no message for it if it is ever returned.
    ''' </summary>
    Public Enum PermissionCheckEnum
        Unknown
        NoReadNoWrite
        ReadNoWrite
        WriteNoRead
        ReadAndWrite
        ReadConfirmed
    End Enum

#End Region

#Region "Accessible Objects"

    Private _Textbox As TextBox = Me.txtFolder
    ''' <summary>
    ''' Publicly accessible resource for debugging purposes.
    ''' </summary>
    Public ReadOnly Property Textbox() As TextBox
        Get
            ' Returns the designer control itself rather than the backing field.
            Return Me.txtFolder
        End Get
    End Property

    Private _BrowseButton As Button = Me.btnBrowse
    ''' <summary>
    ''' Publicly accessible resource for debugging purposes.
    ''' </summary>
    Public ReadOnly Property BrowseButton() As Button
        Get
            Return Me.btnBrowse
        End Get
    End Property

    Private _ContextualMenu As ContextMenuStrip = Me.ContextMenuStrip1
    ''' <summary>
    ''' Publicly accessible resource for debugging purposes.
    ''' </summary>
    Public ReadOnly Property ContextualMenu() As ContextMenuStrip
        Get
            Return Me.ContextMenuStrip1
        End Get
    End Property

#End Region

#Region "Form events handlers "

    Private Sub SelectFolderControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

#End Region

#Region "Forbid direct write access to the textbox, only shows the folder location"

    Private Sub txtFolder_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFolder.KeyPress
        ' Marking every key press as handled throws away typed characters, so the path is normally
        ' set through Browse or the properties.
        e.Handled = True
    End Sub

#End Region

#Region "Properties to manipulate the folder path"


    Public Property FolderPath() As String
        Get
            Return txtFolder.Text
        End Get
        Set(ByVal value As String)
            txtFolder.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Overriding Text makes the control's Text mirror FolderPath, so setting either one changes
    ''' both.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return txtFolder.Text
        End Get
        Set(ByVal value As String)
            txtFolder.Text = value
        End Set
    End Property
#End Region

#Region "Property that can be set to specify a description of the folder browser dialog"

    Private _Description As String
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            Me._Description = value
        End Set
    End Property
#End Region

#Region "Set the folder you want to reach"

    ''' <summary>
    ''' Open the "browse for folder" dialog.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' The dialog opens at the current path and takes the current Description each time it is
        ' shown.
        dlgFolder.SelectedPath = FolderPath
        dlgFolder.Description = Description

        ' Cancelling the dialog leaves the existing path untouched.
        If dlgFolder.ShowDialog() = DialogResult.OK Then
            txtFolder.Text = dlgFolder.SelectedPath
        End If


    End Sub

    Private Sub mnuOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenFolder.Click
        ' An empty path is skipped; otherwise the folder path is handed to the shell to open.
        If txtFolder.Text <> String.Empty Then
            System.Diagnostics.Process.Start(txtFolder.Text)
        End If
    End Sub


    Private Sub CheckPermissionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckPermissionsToolStripMenuItem.Click
        If txtFolder.Text = String.Empty Then
            MessageBox.Show("Please select a folder first!", "No folder selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            'check folder reachability
            Dim di As System.IO.DirectoryInfo = Nothing
            Try
                ' The DirectoryInfo constructor throws on a malformed path; the message is shown
                ' and di stays Nothing, which ends the handler below.
                di = New System.IO.DirectoryInfo(txtFolder.Text)
            Catch ex As Exception
                MessageBox.Show(String.Format("Invalid path: {0}", ex.Message))
            End Try

            If di Is Nothing Then
                Exit Sub
            End If
            ' di is always set here, so only the existence test can stop the check.
            If Not di Is Nothing Then
                If Not di.Exists Then
                    MessageBox.Show("This folder does not exist or is not reachable!", "Unreachable folder", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            'check access
            Dim accessState As PermissionCheckEnum
            ' The folder is known to exist at this point, so the probe only has to tell read and
            ' write access apart.
            accessState = GetPermissionCheck(di)
            'familiarize
            Dim strUser As String = String.Format("User {0}/{1}", Environment.UserDomainName, Environment.UserName)
            If accessState = PermissionCheckEnum.Unknown Then
                MessageBox.Show(String.Format("Unable to determine the permissions to this folder for {0}.{1}.", strUser, Environment.UserName), "Permission Check", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ElseIf accessState = PermissionCheckEnum.NoReadNoWrite Then
                MessageBox.Show(String.Format("You (ie. {0}) seem to have neither read not write permissions to this folder. Please see with your network administrator.", strUser), "Permission Check", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ElseIf accessState = PermissionCheckEnum.ReadNoWrite Then
                MessageBox.Show(String.Format("You (ie. {0}) seem to have read permissions but NO WRITE PERMISSIONS to this folder. Please see with your network administrator.", strUser), "Permission Check", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf accessState = PermissionCheckEnum.WriteNoRead Then
                MessageBox.Show(String.Format("You (ie. {0}) seem to have write permissions but NO READ PERMISSIONS to this folder. Please see with your network administrator.", strUser), "Permission Check", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf accessState = PermissionCheckEnum.ReadAndWrite Then
                MessageBox.Show(String.Format("You (ie. {0}) seem to have read and write permissions to this folder. ", strUser), "Permission Check", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Probes the folder by listing its files, then by creating and deleting a randomly named file.
    ''' A successful listing confirms read, even for an empty folder. A failed listing counts
    ''' as no read access.
    ''' </summary>
    Private Function GetPermissionCheck(ByVal di As System.IO.DirectoryInfo) As PermissionCheckEnum
        ' The function name serves as the result variable, starting at Unknown and refined by each
        ' probe.
        GetPermissionCheck = PermissionCheckEnum.Unknown
        'check read
        Dim fis As System.IO.FileInfo()
        Try
            ' If listing throws, for example because access is denied, the result stays Unknown
            ' and the write probe then yields WriteNoRead or NoReadNoWrite.
            fis = di.GetFiles()
            ' Any returned array, empty or not, means the folder could be listed.
            If fis IsNot Nothing Then
                GetPermissionCheck = PermissionCheckEnum.ReadConfirmed
            End If
        Catch ex As Exception
        End Try
        'check write
        Dim tpm As String
        ' A random file name keeps the probe from overwriting a file that is already in the
        ' folder.
        tpm = System.IO.Path.Combine(di.FullName, System.IO.Path.GetRandomFileName())
        Dim fi As New System.IO.FileInfo(tpm)
        Try
            ' Closing the stream right away releases the handle so the Delete below can remove the
            ' file.
            fi.Create().Close()
            If fi.Exists Then
                If GetPermissionCheck = PermissionCheckEnum.ReadConfirmed Then
                    GetPermissionCheck = PermissionCheckEnum.ReadAndWrite
                Else
                    GetPermissionCheck = PermissionCheckEnum.WriteNoRead
                End If
                Try
                    ' A failed delete is ignored; the write result has already been recorded.
                    fi.Delete()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            ' For example, a listing that succeeded followed by a create that throws gives
            ' ReadNoWrite.
            If GetPermissionCheck = PermissionCheckEnum.ReadConfirmed Then
                GetPermissionCheck = PermissionCheckEnum.ReadNoWrite
            Else
                GetPermissionCheck = PermissionCheckEnum.NoReadNoWrite
            End If
        End Try

    End Function

    Private Sub SelectFolderControl_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        ' With a control 300 wide and a button 75 wide, the textbox becomes 220 wide and the
        ' button's Left becomes 225, leaving a 5 pixel gap between them.
        txtFolder.Width = Me.Width - btnBrowse.Width - 5
        btnBrowse.Left = Me.Width - btnBrowse.Width
    End Sub

    ''' <summary>
    ''' Shadows only applies when the call is made through a SelectFolderControl reference; a call
    ''' through a plain Control reference runs the base Focus instead.
    ''' </summary>
    Public Shadows Sub Focus()
        Me.txtFolder.Focus()
    End Sub


#End Region

End Class
End Namespace
