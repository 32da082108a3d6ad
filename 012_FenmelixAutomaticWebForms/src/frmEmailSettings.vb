' Edits an e-mail field's optional second label, where an empty string means no second label. The
' incoming label sets up the checkbox and text box on load. OK puts the result in
' ReturnedEmailSecondLabel for the caller to read.
Imports Act.Framework.ComponentModel

Public Class frmEmailSettings
    Private _EmailSecondLabel As String
    Private _currentField As DBFieldDescriptor
    ''' <summary>
    ''' Stays Nothing until OK is clicked, so Cancel leaves it unset.
    ''' </summary>
    Friend ReturnedEmailSecondLabel As String

    Public Sub New(ByVal f As DBFieldDescriptor, ByVal EmailSecondLabel As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _currentField = f
        _EmailSecondLabel = EmailSecondLabel
    End Sub

    Private Sub frmEmailSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Checked only for a non-empty label; when this sets it to True, CheckedChanged runs but
        ' keeps the existing text.
        chkSecondLabel.Checked = _EmailSecondLabel <> String.Empty
        txtSecondLabel.Text = _EmailSecondLabel
        txtSecondLabel.Enabled = _EmailSecondLabel <> String.Empty
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If chkSecondLabel.Checked Then
            ' Returned as typed, so a checked box with cleared text still yields an empty string,
            ' meaning no label.
            ReturnedEmailSecondLabel = txtSecondLabel.Text
        Else
            ReturnedEmailSecondLabel = String.Empty
        End If
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub chkSecondLabel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSecondLabel.CheckedChanged
        txtSecondLabel.Enabled = chkSecondLabel.Checked
        ' This also runs when the box is unchecked, so an empty text box gets the default prompt
        ' either way.
        If txtSecondLabel.Text = String.Empty Then
            txtSecondLabel.Text = "Please confirm your e-mail address"
        End If
    End Sub
End Class
