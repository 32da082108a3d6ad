' Holds a shared button and tooltip and runs a form merge when a button is clicked. The merge runs
' only after checking that a form path is set and that the file still exists.
Imports System.Windows.Forms

Public Class clsButton

    Friend Shared WithEvents Butt As Button

    Friend Shared WithEvents ToolTip1 As New ToolTip()


    Public Shared Sub Clicked(ByVal Template As String, ByVal AutoNumber As String, ByVal Table As ACTExpo.ACTFunctions.TableType, ByVal Open As Boolean)

        ' A template of Nothing also fails this test in VB, so it gets the "no form assigned"
        ' message.
        If Template <> [String].Empty Then
            Dim f As IO.FileInfo = New IO.FileInfo(Template)
            If f.Exists Then
                Plugin.Merge(Template, AutoNumber, Open)
            Else
                System.Windows.Forms.MessageBox.Show("Cannot find the '" & Template & "' form. It may have been deleted." & ControlChars.CrLf & ControlChars.CrLf & "You should delete this button or assign it a new form.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            System.Windows.Forms.MessageBox.Show("No form is currently assigned to this button.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub


End Class
