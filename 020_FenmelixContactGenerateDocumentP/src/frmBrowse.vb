''' <summary>
''' Form for choosing template files. When activated, it sets its open dialog to .tpl and .adt
''' templates with multi-select. The dialog starts in the folder of the given path, unless the ACT!
''' workgroup templates folder can be read, which takes precedence. Chosen paths go to ReturnedFiles
''' with DialogResult OK, and the form closes either way.
''' </summary>
Public Class frmBrowse
    Public ReturnedFiles As String()
    Private m_Path As String
    Public Sub New(ByVal FilePath As String)
        InitializeComponent()
        m_Path = FilePath
    End Sub

    Private Sub frmBrowse_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not m_Path Is Nothing Then
            Dim TypeFile As New System.IO.FileInfo(m_Path)
            dlgOpen.InitialDirectory = TypeFile.DirectoryName
        End If

        dlgOpen.Filter = "ACT Word Processor Templates (*.tpl)|*.tpl|Microsoft Word 2000 or XP Templates (*.adt)|*.adt"
        dlgOpen.Multiselect = True

        Try
            With ACTAPP.ActFramework.SupplementalFileManager.Workgroup
                dlgOpen.InitialDirectory = .GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.ACTTemplates, True)
            End With
        Catch ex As Exception

        End Try


        If dlgOpen.ShowDialog = DialogResult.OK Then
            ReturnedFiles = dlgOpen.FileNames
            Me.DialogResult = DialogResult.OK
        End If
        Me.Close()
    End Sub

    Private Sub frmBrowse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
