''' <summary>
''' Shows a multi-select open dialog as soon as the form is activated, starting in the folder of the
''' constructor's path when that path isn't Nothing. On OK the chosen file paths go to ReturnedFiles
''' and DialogResult becomes OK; the form closes in either case.
''' </summary>
Public Class frmBrowse
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal FilePath As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_Path = FilePath
    End Sub

    Public ReturnedFiles() As String

    Private m_Path As String

    Private Sub frmBrowse_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not m_Path Is Nothing Then
            Dim f As New System.IO.FileInfo(m_Path)
            dlgOpen.InitialDirectory = f.DirectoryName
        End If
        dlgOpen.Filter = "ACT Word Processor Templates (*.tpl)|*.tpl|Microsoft Word 2000 or XP Templates (*.adt)|*.adt"
        dlgOpen.Multiselect = True
        Dim result As Long = dlgOpen.ShowDialog
        If result = DialogResult.OK Then
            Me.ReturnedFiles = dlgOpen.FileNames()
            Me.DialogResult = DialogResult.OK
        End If
        Me.Close()
    End Sub
End Class
