' Dialog that edits a mapped master database name for the open Act database. The name is stored in
' the current user's registry under the add-on's Application key, with the open database name as
' the value name; ImportedNote.IsForCurrentDatabase reads the same value to accept notes linked
' from that master database.
Imports Act
Imports Act.Shared.Collections
Imports Act.UI
Imports Fenmelix.ActExpo

Imports Microsoft.Win32
Imports Windows = System.Windows

Public Class frmSyncOptions
    Private _Addon As FenmelixAddon
    Private _ACTAPPL As ActApplication

    Public Sub New(ByVal ACTAPPL As ActApplication, _
                    ByVal Addon As FenmelixAddon)
        MyBase.new()
        Me.InitializeComponent()
        Me._ACTAPPL = ACTAPPL
        Me._Addon = Addon
    End Sub

    Private Sub frmSyncOptions_Load(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles MyBase.Load

        Dim rk As RegistryKey = Registry.CurrentUser.CreateSubKey(_Addon.RegistryKey & "\" & "Application")

        Me.txtMasterDB.Text = CStr(rk.GetValue(ACTFunctions.GetCoreDatabaseName(_ACTAPPL)))
        rk.Close()

        ' The revert label is shown only when a mapping is already stored.
        Me.lbRevert.Visible = Me.txtMasterDB.Text <> String.Empty
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles btnOK.Click

        Dim rk As RegistryKey = Registry.CurrentUser.CreateSubKey(_Addon.RegistryKey & "\" & "Application")
        If Me.txtMasterDB.Text <> String.Empty Then
            ' Everything from the first dot onward is cut, so "Sales.pad" is stored as "Sales".
            Dim idx As Integer = Me.txtMasterDB.Text.IndexOf(".")
            If idx > -1 Then
                Me.txtMasterDB.Text = Me.txtMasterDB.Text.Substring(0, idx)
            End If
            rk.SetValue(ACTFunctions.GetCoreDatabaseName(_ACTAPPL), Trim(Me.txtMasterDB.Text))
        Else
            ' Clearing the box removes the mapping; False prevents an error when no value exists.
            rk.DeleteValue(ACTFunctions.GetCoreDatabaseName(_ACTAPPL), False)
        End If
        rk.Close()

        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
