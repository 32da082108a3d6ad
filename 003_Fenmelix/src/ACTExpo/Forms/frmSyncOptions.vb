' Stores, per core database, the name of a master database in the current user's registry under
' the add-on's Application key. Load reads the value named after the current core database into
' the text box. OK writes the trimmed text with everything from the first dot removed, or deletes
' the value when the box is empty.
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Act.Framework
Imports Fenmelix.ACTExpo

Namespace ACTExpo.Forms
Public Class frmSyncOptions

    Private _Addon As FenmelixAddon
    Private _ACTAPPL As Act.UI.ActApplication
    Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _ACTAPPL = ACTAPPL
        _Addon = Addon

    End Sub

    Private Sub frmSyncOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CreateSubKey opens the key or creates it if missing, and CStr turns a missing value into
        ' an empty string.
        Dim regkey As RegistryKey = Registry.CurrentUser.CreateSubKey(_Addon.RegistryKey & "\Application")
        txtMasterDB.Text = CStr(regkey.GetValue(ACTFunctions.GetCoreDatabaseName(_ACTAPPL)))
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim regkey As RegistryKey = Registry.CurrentUser.CreateSubKey(_Addon.RegistryKey & "\Application")
        If txtMasterDB.Text <> String.Empty Then
            ' e.g. "Master.pad" becomes "Master", dropping the extension.
            Dim nDot As Integer = txtMasterDB.Text.IndexOf(".")
            If nDot > -1 Then
                txtMasterDB.Text = txtMasterDB.Text.Substring(0, nDot)
            End If
            regkey.SetValue(ACTFunctions.GetCoreDatabaseName(_ACTAPPL), Trim(txtMasterDB.Text))
        Else
            ' False keeps DeleteValue from throwing when no value exists.
            regkey.DeleteValue(ACTFunctions.GetCoreDatabaseName(_ACTAPPL), False)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
End Namespace
