' Shows and saves two per-user startup options: Load opens the registry key into Key and fills the
' controls, and OK writes them back through that Key, so Load must run before OK.
Imports Microsoft.Win32

Public Class frmStartup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmStartup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens the key or creates it, so values that are absent read as the default 0.
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        chkACTStartup.Checked = CType(Key.GetValue("LaunchAtStartup", 0), Boolean)
        If CType(Key.GetValue("AutoStealthMode", 0), Boolean) Then
            rbStartupStealth.Checked = True
            rbStartupMain.Checked = False
        Else
            rbStartupStealth.Checked = False
            rbStartupMain.Checked = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' CInt stores True as -1 and False as 0.
        Key.SetValue("LaunchAtStartup", CInt(chkACTStartup.Checked))
        Key.SetValue("AutoStealthMode", CInt(rbStartupStealth.Checked))
        Me.Close()
    End Sub

End Class
