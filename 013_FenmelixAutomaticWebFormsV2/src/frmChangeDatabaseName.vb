' Asks for a database name in an editable combo box and makes sure the core database name reported
' by ACTExpo is offered as a choice. OK requires a non-empty trimmed name and a Yes confirmation
' before closing with OK.
Option Explicit On
Option Strict On

Public Class frmChangeDatabaseName

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The trimmed text is written back, so an entry of only spaces is rejected below.
        Me.cboDatabaseNames.Text = Me.cboDatabaseNames.Text.Trim()
        If Me.cboDatabaseNames.Text = String.Empty Then
            System.Windows.Forms.MessageBox.Show("You need to enter a database name!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Button2, which is No, is the default, so pressing Enter refuses the change and leaves
        ' the dialog open.
        If MessageBox.Show("Are you sure you want to change the database this form is associated with?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmChangeDatabaseName_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CoreDB As String = ACTExpo.ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL)

        Dim fCoreDB As Boolean
        ' The core name is added only if no item equals it exactly; the test is case-sensitive,
        ' and each item is read as a String.
        For Each s As String In Me.cboDatabaseNames.Items : If s = CoreDB Then fCoreDB = True : Exit For
        Next

        If Not fCoreDB Then Me.cboDatabaseNames.Items.Add(CoreDB)
    End Sub
End Class
