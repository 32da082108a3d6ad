''' <summary>
''' The autonumbers of the template folder (Plugin.iniAutoNumber, Autonumbers.ini): one section per
''' scheme, with its Syntax ("[#]" stands for the number) and the Next number, which keeps its width
''' (leading zeros). Schemes are added or changed with Save, removed with Delete.
''' </summary>
Public Class frmAutoNumbersList
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstAutoNumbers As New ListBox With {.Name = "lstAutoNumbers", .Width = 260, .Height = 120}
    Friend WithEvents txtName As New TextBox With {.Name = "txtName", .Width = 260}
    Friend WithEvents txtSyntax As New TextBox With {.Name = "txtSyntax", .Width = 260, .Text = "[#]"}
    Friend WithEvents txtNext As New TextBox With {.Name = "txtNext", .Width = 260, .Text = "1"}
    Friend WithEvents btnSave As New Button With {.Name = "btnSave", .Text = "Save"}
    Friend WithEvents btnDelete As New Button With {.Name = "btnDelete", .Text = "Delete"}
    ''' <summary>
    ''' Because this button is also the CancelButton, pressing Escape closes the form with
    ''' DialogResult.OK.
    ''' </summary>
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "AutoNumbers"
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        panel.Controls.AddRange(New Control() {lstAutoNumbers, New Label With {.Text = "Name"}, txtName, New Label With {.Text = "Syntax ([#] = number)"}, txtSyntax,
                                               New Label With {.Text = "Next number"}, txtNext, btnSave, btnDelete, btnClose})
        Controls.Add(panel)
        Size = New Size(300, 480)
        CancelButton = btnClose
    End Sub

    Private Sub frmAutoNumbersList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Populate()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the section names, one per scheme, so that it shows what is in the
    ''' file after each Save or Delete.
    ''' </summary>
    Private Sub Populate()
        lstAutoNumbers.Items.Clear()
        For Each name As String In iniAutoNumber.GetSectionNames()
            If name <> "" Then lstAutoNumbers.Items.Add(name)
        Next
    End Sub

    Private Sub lstAutoNumbers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstAutoNumbers.SelectedIndexChanged
        If lstAutoNumbers.SelectedItem Is Nothing Then Exit Sub
        txtName.Text = CStr(lstAutoNumbers.SelectedItem)
        ' When a key is missing, the defaults are the same as the new-scheme defaults of the text
        ' boxes.
        txtSyntax.Text = iniAutoNumber.ReadString(txtName.Text, "Syntax", "[#]")
        txtNext.Text = iniAutoNumber.ReadString(txtName.Text, "Next", "1")
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        ' Next is kept as the typed text, so leading zeros survive. For example, "0042" moves on
        ' to "0043" when the data file takes the number.
        If txtName.Text.Trim() = "" OrElse Not IsNumeric(txtNext.Text) OrElse txtSyntax.Text.IndexOf("[#]") = -1 Then
            MessageBox.Show("Give the autonumber a name, a syntax holding [#] and a number.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Trimming the name means " Q " and "Q" write the same section. Saving under an existing
        ' name overwrites that scheme.
        iniAutoNumber.Write(txtName.Text.Trim(), "Syntax", txtSyntax.Text)
        iniAutoNumber.Write(txtName.Text.Trim(), "Next", txtNext.Text)
        Populate()
        ' Selecting the item again raises SelectedIndexChanged, which reloads the boxes from the
        ' file just written.
        lstAutoNumbers.SelectedItem = txtName.Text.Trim()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If lstAutoNumbers.SelectedItem Is Nothing Then Exit Sub
        ' The whole section goes, but the boxes keep its values, so pressing Save afterwards would
        ' recreate the scheme.
        iniAutoNumber.DeleteSection(CStr(lstAutoNumbers.SelectedItem))
        Populate()
    End Sub
End Class
