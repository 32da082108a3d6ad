Imports Microsoft.Win32
Public Class frmSyncOptions
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub


#End Region

    Private Sub frmSyncOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        Me.txtMasterDB.Text = CType(Key.GetValue(sActualDBName), String)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        If Not txtMasterDB.Text = String.Empty Then
            Dim pos As Integer
            pos = txtMasterDB.Text.IndexOf(".")
            If pos > -1 Then txtMasterDB.Text = txtMasterDB.Text.Substring(0, pos)
        End If
        Key.SetValue(sActualDBName, Trim(txtMasterDB.Text))
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
