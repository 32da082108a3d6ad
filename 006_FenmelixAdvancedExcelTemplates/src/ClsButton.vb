' Handles a template button press by checking that a template path is assigned and that the file
' exists, then passing it with the autonumber name to Plugin.Merge; otherwise it shows an error
' dialog.
Imports System.IO
Imports Fenmelix.ACTExpo

Public Class clsButton

    Friend Shared WithEvents Butt As System.Windows.Forms.Button
    Friend Shared WithEvents ToolTip1 As New System.Windows.Forms.ToolTip

    Public Shared Sub Clicked(ByVal Template As String, ByVal AutoNumber As String, ByVal Table As ACTFunctions.TableType)
        ' In VB, Nothing compares equal to String.Empty, so an unassigned path also takes the "no
        ' template" branch. Testing first also keeps FileInfo from being built from an empty path,
        ' which would throw.
        If Template <> String.Empty Then
            Dim x As New FileInfo(Template)
            If x.Exists Then
                Plugin.Merge(Template, AutoNumber)
            Else
                MessageBox.Show("Cannot find the '" & Template & "' Template. It may have been deleted." & ControlChars.CrLf & ControlChars.CrLf & _
                   "You should delete this button or assign it a new scheme.", Plugin.ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show("No Template is currently assigned to this button.", Plugin.ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End If
    End Sub


End Class
