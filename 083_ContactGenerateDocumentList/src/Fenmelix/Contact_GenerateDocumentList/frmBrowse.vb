' Form that, once activated, shows a multi-select open dialog for template files, starting in the
' folder of the path passed to the constructor; it keeps the chosen names in ReturnedFiles and
' closes itself.
Imports System.IO
Namespace Fenmelix.Contact_GenerateDocumentList
Public Class frmBrowse

    Public ReturnedFiles As String()
    Private m_Path As String
    Public Sub New(ByVal FilePath As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_Path = FilePath
    End Sub

    Private Sub frmBrowse_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not m_Path Is Nothing Then
            Dim templatefile As FileInfo = New FileInfo(m_Path)
            dlgOpen.InitialDirectory = templatefile.DirectoryName
        End If
        dlgOpen.Filter = "ACT Word Processor Templates (*.tpl)|*.tpl|Microsoft Word 2000 or XP Templates (*.adt)|*.adt"
        dlgOpen.Multiselect = True

        If dlgOpen.ShowDialog() = DialogResult.OK Then
            ReturnedFiles = dlgOpen.FileNames
            Me.DialogResult = DialogResult.OK
        End If
        ' Closes on cancel too, leaving ReturnedFiles Nothing and DialogResult not set to OK.
        Me.Close()

    End Sub
End Class
End Namespace
