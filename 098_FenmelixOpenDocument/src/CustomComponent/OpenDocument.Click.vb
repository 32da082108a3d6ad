Imports System.IO

Namespace CustomComponent
''' <summary>
''' The click of the OpenDocument button (wired in New): during the pack's trial it opens the document
''' named in the bound field of the current record, with DefaultExtension added to a name without one,
''' as given or relative to DefaultFolder; a name that is no file is opened as a folder (Try_Directory).
''' Once the trial is over it says so and shows the registration instead.
''' </summary>
Partial Public Class OpenDocument
    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
        If CurrentStatus <> Status.OK Then
            MessageBox.Show("The trial version has expired.", cAppName)
            Register(Nothing, Nothing)
            Exit Sub
        End If
        If Manager Is Nothing OrElse _Field Is Nothing OrElse Manager.Count = 0 OrElse Manager.Position < 0 Then Exit Sub
        Dim sFileName As String = CStr(_Field.GetValue(Manager.Current))
        If sFileName = "" Then
            MessageBox.Show("There is no file or folder to open. The associated field contains no value.", cAppName, MessageBoxButtons.OK)
            Exit Sub
        End If
        If sFileName.IndexOf(".") = -1 AndAlso DefaultExtension <> "" Then
            sFileName &= If(DefaultExtension.StartsWith("."), "", ".") & DefaultExtension
        End If
        Dim fFile As New FileInfo(sFileName)
        If Not fFile.Exists AndAlso DefaultFolder <> "" AndAlso Directory.Exists(DefaultFolder) Then
            If Strings.Right(DefaultFolder, 1) <> GetFolderSeparator(DefaultFolder) Then DefaultFolder &= GetFolderSeparator(DefaultFolder)
            fFile = New FileInfo(DefaultFolder & sFileName)
            If Not fFile.Exists Then sFileName = DefaultFolder & sFileName
        End If
        If fFile.Exists Then
            Try
                Process.Start(fFile.FullName)
            Catch ex As Exception
                MessageBox.Show("Unable to open the file " & fFile.FullName & ".  ", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            Try_Directory(sFileName)
        End If
    End Sub
End Class
End Namespace
