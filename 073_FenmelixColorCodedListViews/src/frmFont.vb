' Font picker dialog. It fills cboFont with the installed font families, preselects the family
' whose name equals the string passed to the constructor, and closes with OK or Cancel through
' DialogResult.
Imports System.Drawing.Text
Imports System.Windows.Forms

Public Class frmFont

    Private _currentFont As string

    Public Sub New(ByVal currentFontDescription As string )
        InitializeComponent()
        _currentFont = currentFontDescription
    End Sub


    Private Sub frmFont_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using ifc As New InstalledFontCollection
        For i As Integer = 0 To ifc.Families.GetUpperBound(0)
            Dim index = cboFont.Items.Add(ifc.Families(i))
            If ifc.Families(i).Name = _currentFont Then
                ' Items are added in family order, so i is also the combo index. If no name
                ' matches, nothing is selected.
                cboFont.SelectedIndex = i
            End If
        Next i
        End Using
        ' Each FontFamily is displayed by its Name property.
        cboFont.DisplayMember = "Name"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
