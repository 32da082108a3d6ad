' Dialog that lets the user pick a folder and hands it back through ReturnedLocation. The caller
' builds it with a title, the current folder and a browse prompt, then shows it modally.
' ReturnedLocation is worth reading only when ShowDialog returns OK, and OK is set only when the
' user confirms a changed folder that exists.
Imports Microsoft.Win32

Public Class frmPreferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are filled only by the three-argument constructor; the parameterless one leaves all
    ''' three as Nothing, so the form opens with an empty title and text box.
    ''' </summary>
    Dim m_sFormTitle As String
    Dim m_sOriginalLocation As String
    Dim m_sDescription As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal FormTitle As String, ByVal OriginalLocation As String, ByVal Description As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_sFormTitle = FormTitle
        m_sOriginalLocation = OriginalLocation
        m_sDescription = Description

    End Sub

    Dim bLoading As Boolean
    Public ReturnedLocation As String

    Private Sub FormLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bLoading = True

        Me.Text = m_sFormTitle
        txtLocation.Text = m_sOriginalLocation

        ' Defaulting to the original means a caller reading this after a cancel still gets the
        ' starting folder.
        ReturnedLocation = m_sOriginalLocation

        ' Opening with CreateSubKey makes sure the Application key exists under the current user;
        ' the handle is closed at once because nothing is read or written here.
        Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")
        Key.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With FolderBrowser
            .Description = m_sDescription
            ' Only an existing folder is used as the starting selection; otherwise the browser
            ' opens at its default root.
            If IO.Directory.Exists(txtLocation.Text) Then
                .SelectedPath = txtLocation.Text
            End If
            If .ShowDialog() = DialogResult.OK Then
                txtLocation.Text = .SelectedPath
            End If
        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' An unchanged path skips both the prompt and the OK result, so the dialog closes without
        ' reporting a change.
        If m_sOriginalLocation <> txtLocation.Text Then
            If MessageBox.Show("If you inserted more than one ContactLinks button in your layout," & vbCr & _
            "the change of location will affect all your ContactLinks buttons." & vbCr & _
            "Are you sure you want to save the new location?", _
            Plugin.cAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

                If System.IO.Directory.Exists(txtLocation.Text) Then
                    ReturnedLocation = txtLocation.Text
                    DialogResult = Windows.Forms.DialogResult.OK
                Else
                    MessageBox.Show("This directory does not exist!", "Invalid Directory Specified", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Leaving early keeps the form open so the user can correct the path.
                    Exit Sub
                End If

            End If

        End If

        ' Reached after a confirmed save, a No answer or an unchanged path; only the first of
        ' these has set DialogResult to OK.
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
