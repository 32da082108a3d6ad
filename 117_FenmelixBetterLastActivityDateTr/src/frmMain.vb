''' <summary>
''' The scheme manager: the schemes of the database, one per history type, ticked when active. New and
''' Edit open the scheme editor (frmSchemeLogic), Delete removes the scheme, Preferences sets the data
''' folder (the schemes are read again from it), and OK saves which schemes are active.
''' </summary>
Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Items are Scheme objects shown by their Name; each tick stands for the scheme's IsActive
    ''' until OK saves it.
    ''' </summary>
    Private ReadOnly lstSchemes As New CheckedListBox With {.Name = "lstSchemes", .Location = New Point(12, 12), .Size = New Size(260, 160), .DisplayMember = "Name", .CheckOnClick = True}
    Private WithEvents btnNew As New Button With {.Name = "btnNew", .Text = "New...", .Location = New Point(284, 12)}
    Private WithEvents btnEdit As New Button With {.Name = "btnEdit", .Text = "Edit...", .Location = New Point(284, 42)}
    Private WithEvents btnDelete As New Button With {.Name = "btnDelete", .Text = "Delete", .Location = New Point(284, 72)}
    Private WithEvents btnPreferences As New Button With {.Name = "btnPreferences", .Text = "Preferences...", .Location = New Point(284, 102)}
    Private WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(284, 150)}

    Public Sub New()
        Text = ThisAddon.Name
        ClientSize = New Size(372, 184)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Controls.AddRange(New Control() {lstSchemes, btnNew, btnEdit, btnDelete, btnPreferences, btnOK})
        ShowSchemes()
    End Sub

    Private Sub ShowSchemes()
        lstSchemes.Items.Clear()
        ' The list is rebuilt from CurrentSettings each time, so ticks changed but not yet saved
        ' with OK go back to each scheme's IsActive after New, Edit, Delete or Preferences.
        For Each s In CurrentSettings.Schemes.Values
            lstSchemes.Items.Add(s, s.IsActive)
        Next
    End Sub

    ''' <summary>
    ''' One handler serves New and Edit: Edit needs a selected scheme and opens the editor on it,
    ''' while New ignores the selection; the list is reloaded only when the editor returns OK.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click, btnEdit.Click
        Dim selected = TryCast(lstSchemes.SelectedItem, Scheme)
        If sender Is btnEdit AndAlso selected Is Nothing Then Return
        Using f = If(sender Is btnEdit, New frmSchemeLogic(selected), New frmSchemeLogic())
            If f.ShowDialog() = DialogResult.OK Then ShowSchemes()
        End Using
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If lstSchemes.SelectedItem Is Nothing Then Return
        CurrentSettings.DeleteScheme(CType(lstSchemes.SelectedItem, Scheme))
        ShowSchemes()
    End Sub

    Private Sub btnPreferences_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPreferences.Click
        Using f As New frmPreferences
            If f.ShowDialog() = DialogResult.OK Then
                ' LoadSettings comes first so that ShowSchemes draws from the reloaded settings.
                LoadSettings()
                ShowSchemes()
            End If
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The list itself is handed over so that UpdateActiveStatus can read its ticks.
        CurrentSettings.UpdateActiveStatus(lstSchemes)
        DialogResult = DialogResult.OK
    End Sub
End Class
