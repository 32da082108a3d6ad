' Modal dialog whose hide-country check box starts from the caller's flag and whose OK and Cancel
' buttons close it by setting DialogResult, which ShowDialog returns.
Imports Act.Framework.ComponentModel
Imports System.Windows.Forms

Public Class frmPhoneSettings
    Dim _currentField As DBFieldDescriptor

    Public Sub New(ByVal f As DBFieldDescriptor, ByVal hideCountryCode As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _currentField = f

        ' The box is only preset here, and nothing in this class writes the state back to the
        ' caller.
        chkHideCountry.Checked = hideCountryCode
    End Sub
   
    Private Sub frmPhoneSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
