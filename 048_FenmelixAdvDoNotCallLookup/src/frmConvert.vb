Imports System.IO
Imports Fenmelix.ACTExpo

''' <summary>
''' File > Convert: turns a raw Do-Not-Call file (a phone number a line, in any format) into a
''' list the add-on scans: its date on the first line, then the numbers' digits, sorted as text,
''' each once. The list is saved in the list folder under the raw file's name.
''' </summary>
Public Class frmConvert
    Inherits Form

    Friend WithEvents txtFile As New TextBox With {.Left = 12, .Top = 12, .Width = 300}
    Friend WithEvents btnBrowse As New Button With {.Text = "...", .Left = 318, .Top = 11, .Width = 30}
    Friend WithEvents btnOK As New Button With {.Text = "Convert", .Left = 192, .Top = 44}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Left = 273, .Top = 44, .DialogResult = DialogResult.Cancel}

    ''' <summary>The list written.</summary>
    Public ReturnedFile As FileInfoExt
    ''' <summary>The numbers it holds.</summary>
    Public ReturnedCount As Integer

    Public Sub New()
        Text = "Convert a Do Not Call file"
        ClientSize = New Size(360, 80)
        Controls.AddRange(New Control() {txtFile, btnBrowse, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Using d As New OpenFileDialog
            If d.ShowDialog() = DialogResult.OK Then txtFile.Text = d.FileName
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If Not File.Exists(txtFile.Text) Then
            MessageBox.Show("The file does not exist!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim numbers As New SortedSet(Of String)(StringComparer.Ordinal)
        For Each line As String In File.ReadAllLines(txtFile.Text)
            Dim digits As New String(line.Where(Function(c) Char.IsDigit(c)).ToArray())
            If digits <> "" Then numbers.Add(digits)
        Next
        Dim folder As String = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LIST_FOLDER)
        Directory.CreateDirectory(folder)
        Dim target As String = Path.Combine(folder, Path.GetFileNameWithoutExtension(txtFile.Text) & ".txt")
        If String.Equals(Path.GetFullPath(target), Path.GetFullPath(txtFile.Text), StringComparison.OrdinalIgnoreCase) Then
            target = Path.Combine(folder, Path.GetFileNameWithoutExtension(txtFile.Text) & ".dnc.txt")
        End If
        File.WriteAllLines(target, {Today.ToShortDateString()}.Concat(numbers))
        ReturnedFile = New FileInfoExt(target)
        ReturnedCount = numbers.Count
        DialogResult = DialogResult.OK
    End Sub
End Class
