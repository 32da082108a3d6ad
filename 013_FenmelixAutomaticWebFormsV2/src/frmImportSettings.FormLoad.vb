' Fills this dialog's form list with just the AutoFormV2 entries from the main window's form
' combo, then preselects either the form named by _FormNameToSelect or the main window's current
' choice.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms


Partial Public Class frmImportSettings
    Inherits System.Windows.Forms.Form

    Private WithEvents Label4 As Label
    Private WithEvents Label26 As Label
    Private WithEvents Label29 As Label
    Private WithEvents Label28 As Label
    Private WithEvents Label31 As Label
    Private WithEvents Label30 As Label
    Private WithEvents Label33 As Label

#Disable Warning IDE1006
#Enable Warning IDE1006

    Private Sub frmEditImportScheme_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim aForm As Object

        For Each aForm In _frmMain.cboForms.Items
            If TypeOf aForm Is AutoFormV2 Then
                cboForms.Items.Add(aForm)
            End If
        Next

        ' Each form is shown by its DisplayName property.
        cboForms.DisplayMember = "DisplayName"

        If Me._FormNameToSelect <> String.Empty Then
            Dim oForm As AutoForms.AutoFormV2
            For Each oForm In cboForms.Items
                ' Every match is assigned in turn, so with duplicate names the last one wins; with
                ' no match nothing is selected here.
                If oForm.Name = Me._FormNameToSelect Then
                    cboForms.SelectedItem = oForm
                End If
            Next
        Else
            ' With no requested name, the dialog follows the main window's selection.
            cboForms.SelectedItem = _frmMain.cboForms.SelectedItem
        End If
    End Sub
End Class
