' Handles a button click: it checks that the template path is non-empty and names an existing
' file, then passes the path and the autonumber name to Merge; otherwise it shows an error box
' that names the cause.
Imports Fenmelix.ACTExpo.ACTFunctions

Public Class clsButton

   Friend Shared WithEvents Butt As Button
   Friend Shared WithEvents ToolTip1 As New ToolTip

   Public Shared Sub Clicked(ByVal Template As String, ByVal AutoNumber As String, ByVal Table As TableType)
      Dim FInfo As IO.FileInfo

      ' Nothing also counts as empty here, so a button with no template assigned gets the second
      ' message.
      If Template <> String.Empty Then
         FInfo = New IO.FileInfo(Template)
         If FInfo.Exists Then

            Merge(Template, AutoNumber)

         Else

            MessageBox.Show("Cannot find the '" & Template & "' Template. It may have been deleted." & vbCrLf & vbCrLf & "You should delete this button or assign it a new scheme.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

         End If
      Else

         MessageBox.Show("No Template is currently assigned to this button.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

      End If
   End Sub
End Class
