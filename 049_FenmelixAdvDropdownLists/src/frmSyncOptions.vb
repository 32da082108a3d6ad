' Lets the user view and change one setting, the master database name. The setting is stored under
' the current user's registry, in the add-on's key plus "\Application". Both loading and OK close
' any key already held in the shared modStart.Key and reopen it with CreateSubKey, which creates
' the key if it is missing. The key then stays open in modStart.Key afterwards.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32

Public Class frmSyncOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Methods of the form"
    Private Sub frmSyncOptions_Load( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles MyBase.Load
        If modStart.Key IsNot Nothing Then modStart.Key.Close()
        modStart.Key = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application")
        ' If the registry value is missing, the box is left empty.
        Me.txtMasterDB.Text = CStr(modStart.Key.GetValue(Plugin.sActualDBName))
    End Sub

    Private Sub btnOK_Click( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles btnOK.Click
        '-----Save the settings in the registry-----
        If modStart.Key IsNot Nothing Then modStart.Key.Close()
        modStart.Key = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application")
        If Me.txtMasterDB.Text <> String.Empty Then
            ' Only the text before the first dot is kept. For example, "Master.mdb" becomes
            ' "Master" and "a.b.c" becomes "a".
            Dim nIdx As Integer = Me.txtMasterDB.Text.IndexOf(".")
            If nIdx > -1 Then _
            Me.txtMasterDB.Text = Me.txtMasterDB.Text.Substring(0, nIdx)
        End If
        ' Trimming happens after the cut, so " Master .mdb" is saved as "Master". An empty box
        ' saves an empty value.
        modStart.Key.SetValue(Plugin.sActualDBName, Trim(Me.txtMasterDB.Text))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
#End Region
End Class
