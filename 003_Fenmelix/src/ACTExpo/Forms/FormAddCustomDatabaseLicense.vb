' Collects one license string from the user, strips it down with CleanLicense, and adds it to the
' current user's licenses for the given database ID. A duplicate is reported and left unchanged. A
' license that fails validation against the database ID is reported as an error. The dialog result
' is set to OK only when the license manager accepts the add. On every other path the dialog stays
' open so the user can retry or cancel.
Imports Fenmelix.ACTExpo.Registration

Namespace ACTExpo.Forms
Public Class FormAddCustomDatabaseLicense
    Dim _databaseID As String
    Dim _customDatabase As FenmelixCustomDatabase

    Public Sub New(ByVal currentLicenses As Dictionary(Of String, CustomDatabase.LicenseEntity), ByVal databaseID As String, ByVal customDatabase As FenmelixCustomDatabase, ByVal licenseManager As CustomDatabaseLicenseManager)
        InitializeComponent()

        ' These two stored values are all the click handler uses; the license dictionary and
        ' manager passed in are not kept.
        _databaseID = databaseID
        _customDatabase = customDatabase
    End Sub

    Private Sub FormAddCustomDatabaseLicense_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The cleaned string, not the raw text, is used for the duplicate check, validation and
        ' storage.
        Dim newLicense = CleanLicense(Me.txtNewLicense.Text)

        ' The duplicate check runs before validation, so a license the user already holds gets an
        ' information message, not an error.
        If _customDatabase.Registration.LicenseManager.CurrentUserLicenses().ContainsKey(newLicense) Then
            MessageBox.Show(String.Format("This license {0} has already been added.", newLicense), _customDatabase.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf RegByDatabaseID.isValid(_customDatabase, newLicense, _databaseID) Then
            If _customDatabase.Registration.LicenseManager.AddLicense(newLicense, _databaseID, False) = True Then
                MessageBox.Show("Your new license has been added successfully.", "Registration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Setting DialogResult closes the modal dialog and signals the caller to show the
                ' new license.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                MessageBox.Show("Unable to add the license. Please contact support.", "Registration", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show(String.Format("License {0} is not a valid license for the current database.{1}Database ID:{2}", newLicense, ControlChars.CrLf, _databaseID), "Registration", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Keeps only characters whose code is above 32 and, after lowercasing, below 126, which drops
    ''' spaces, tabs, control characters and "~". For example, " ab-12~" becomes "ab-12".
    ''' </summary>
    Private Function CleanLicense(ByVal license As String) As String
        Dim Arr As New List(Of String)
        For Each cRem As Char In license
            If Asc(cRem.ToString.ToLower) < 126 AndAlso Asc(cRem) > 32 Then
                Arr.Add(cRem.ToString)
            End If
        Next
        Return Join(Arr.ToArray, "")
    End Function
End Class
End Namespace
