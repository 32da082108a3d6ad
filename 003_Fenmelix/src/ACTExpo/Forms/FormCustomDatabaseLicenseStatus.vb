' Shows the custom database's ID and the current user's licenses, with a count label. It lets the
' user copy the ID or open FormAddCustomDatabaseLicense to add a license. The label's designer
' text is captured once and reused as a format string, so counts can be rewritten after the list
' changes. OK compares the number of listed licenses with the number of active users.
Imports System.Windows.Forms
Imports Act.UI

Namespace ACTExpo.Forms
Public Class FormCustomDatabaseLicenseStatus
    Dim _customDatabase As FenmelixCustomDatabase
    Dim _ACTAPPL As ActApplication
    Dim _licenseCountFormat As String

    Public Sub New(ByVal customDatabase As FenmelixCustomDatabase, ByVal ACTAPPL As Act.UI.ActApplication)
        InitializeComponent()
        _customDatabase = customDatabase
        _ACTAPPL = ACTAPPL
        ' The format must be captured before the first refresh overwrites Label2; {0} takes the
        ' count and {1} the plural suffix.
        _licenseCountFormat = Me.Label2.Text
    End Sub

    Private Sub FormCustomDatabaseLicenseStatus_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = _customDatabase.Name & " Licenses"

        Me.txtDatabaseID.Text = _customDatabase.DatabaseID
        PopulateListWithLicenses()
    End Sub

    Private Sub PopulateListWithLicenses()
        lstLicenses.Items.Clear()

        Dim userLicenses = _customDatabase.Registration.LicenseManager.CurrentUserLicenses
        ' When there are no licenses at all, the list is left empty and the label keeps its
        ' unformatted designer text.
        If userLicenses IsNot Nothing Then
            For Each license In userLicenses
                ' Each entry is cast to a key/value pair, and only the license key is shown.
                Dim l = DirectCast(license, KeyValuePair(Of String, CustomDatabase.LicenseEntity))
                lstLicenses.Items.Add(l.Key)
            Next
            'update the label so that it shows the number of licenses
            Label2.Text = String.Format(_licenseCountFormat, lstLicenses.Items.Count, IIf(lstLicenses.Items.Count > 1, "s", ""))
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim assignable = ACTFunctions.GetListOfActiveUserNames(_ACTAPPL).Count
        ' OK is reported only when licenses cover every active user; for example, 2 licenses with
        ' 3 active users returns Cancel.
        If lstLicenses.Items.Count < assignable Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCopy.Click
        Clipboard.SetText(Me.txtDatabaseID.Text)
    End Sub

    Private Sub btnAddLicense_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddLicense.Click
        Dim frmLicenseAdder As New FormAddCustomDatabaseLicense(_customDatabase.Registration.LicenseManager.CurrentUserLicenses, Me.txtDatabaseID.Text, _customDatabase, _customDatabase.Registration.LicenseManager)
        If frmLicenseAdder.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The list shows the text as typed in the dialog, while a reload would show the
            ' cleaned key the manager stored.
            Me.lstLicenses.Items.Add(frmLicenseAdder.txtNewLicense.Text)
            Label2.Text = String.Format(_licenseCountFormat, Me.lstLicenses.Items.Count, IIf(lstLicenses.Items.Count > 1, "s", ""))
        End If
    End Sub
End Class
End Namespace
