' Customises the file-name editor used for Template.File: the open dialog lists two template
' extensions and starts in cTemplatesPath, and any error from setting that folder is ignored.
Imports Microsoft.Win32
Imports System.Windows.Forms.Design

Public Class clsFileNameEditor
    Inherits FileNameEditor
    Private Key As RegistryKey


    Protected Overrides Sub InitializeDialog(ByVal OpenFileDialog As System.Windows.Forms.OpenFileDialog)
        OpenFileDialog.Filter = "ACT! Word Processor Template (*.tpl)|*.tpl|Microsoft Word 2000 or XP Templates (*.adt)|*.adt"
        Try
            OpenFileDialog.InitialDirectory = cTemplatesPath
        Catch ex As Exception
        End Try
    End Sub
End Class
