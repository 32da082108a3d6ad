' Dialog that creates or edits a bookmark pointing at a query file. Load copies an existing
' bookmark into the controls, Browse picks a file, and OK checks the fields and builds
' ReturnedBookmark, which the caller should read only after a DialogResult of OK. Once set,
' txtPath.Tag holds the full path while txtPath.Text may show only the file name.
Imports Act.Framework.Queries
Imports Fenmelix.InteractiveAdvancedQueries.Plugin

Public Class frmAddBookmark
  ''' <summary>
  ''' The bookmark passed in; Nothing opens the dialog with empty fields.
  ''' </summary>
  Private _curBookmark As Bookmark
  Friend ReturnedBookmark As Bookmark

  Public Sub New(bmk As Bookmark)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    _curBookmark = bmk
  End Sub

  Private Sub frmAddBookmark_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    If Not _curBookmark Is Nothing Then
      txtName.Text = _curBookmark.DisplayName
      Dim curQueryFile As IO.FileInfo = New IO.FileInfo(_curBookmark.File)
      ' The folders are compared as plain strings, so the short name is shown only when the file's
      ' folder text matches the workgroup Queries path exactly.
      If curQueryFile.DirectoryName = ACTAPPL.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Queries, True) Then
        txtPath.Text = curQueryFile.Name
      Else
        txtPath.Text = curQueryFile.FullName
      End If
      txtPath.Tag = curQueryFile.FullName

      chkBeginGroup.Checked = _curBookmark.BeginGroup
    End If
  End Sub

  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    ' The visible path box is what gets checked, but the file stored in the bookmark comes from
    ' txtPath.Tag.
    If txtPath.Text = String.Empty Then
      MessageBox.Show("You need to select a Query file!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    Else
      txtName.Text = Trim(txtName.Text)
      If txtName.Text = String.Empty Then
        MessageBox.Show("You need to give a name to the bookmark!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
        ReturnedBookmark = New Bookmark
        With ReturnedBookmark
          .DisplayName = txtName.Text
          .File = txtPath.Tag
          .BeginGroup = chkBeginGroup.Checked
        End With

        ' Setting DialogResult closes a modally shown form; on the error branches the dialog stays
        ' open for correction.
        DialogResult = DialogResult.OK
      End If
    End If
  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    DialogResult = DialogResult.Cancel
  End Sub

  Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
    Dim curDialog As New OpenFileDialog()
    If txtPath.Tag <> String.Empty Then
      Dim curQueryFile As IO.FileInfo = New IO.FileInfo(txtPath.Tag)
      curDialog.InitialDirectory = curQueryFile.DirectoryName
      curDialog.FileName = curQueryFile.Name
    Else
      curDialog.InitialDirectory = ACTAPPL.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Queries, True)
    End If

    curDialog.CheckFileExists = True
    curDialog.RestoreDirectory = True

    curDialog.FilterIndex = 1
    ' The pattern matches any file whose extension ends in RI or RY.
    curDialog.Filter = "All Queries(*.*RI;*.*RY)|*.*RI;*.*RY"

    If curDialog.ShowDialog() = DialogResult.OK Then
      Dim curQueryFile As IO.FileInfo = New IO.FileInfo(curDialog.FileName)
      ' Only a file picked from the workgroup Queries folder is shown by its short name.
      If curQueryFile.DirectoryName = ACTAPPL.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Queries, True) Then
        txtPath.Text = curQueryFile.Name
      Else
        txtPath.Text = curDialog.FileName
      End If
      ' The name is filled from the file name, extension included, only when the user has not
      ' typed one.
      If txtName.Text = String.Empty Then txtName.Text = curQueryFile.Name
      txtPath.Tag = curDialog.FileName
    End If
  End Sub
End Class
