Imports Fenmelix.ACTExpo

''' <summary>
''' What the AutoNumber Button (084) calls by name in this add-on: it numbers the current record
''' with an autonumber of the table, edits one, and lists them. An autonumber is named by its name.
''' </summary>
Public Class clsButton

    Private Shared Function Find(ByVal Scheme As String, ByVal Table As ACTFunctions.TableType) As Autonumber
        Return AutonumberManager.GetAutonumbers(Table).FirstOrDefault(Function(a) a.Name = Scheme)
    End Function

    Public Sub Clicked(ByVal Scheme As String, ByVal Table As ACTFunctions.TableType)
        If Not Plugin.ThisAddon.Registration.IsCurrentUserAuthorized Then Return
        Dim an = Find(Scheme, Table)
        If an Is Nothing Then
            MessageBox.Show("Cannot find the autonumber '" & Scheme & "'.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        WriteAutoNumber(an, ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL), AutomationManager.PromptManual.ContainsKey(Table) AndAlso AutomationManager.PromptManual(Table))
    End Sub

    Public Sub Edit(ByVal Scheme As String, ByVal Table As ACTFunctions.TableType)
        Using frm As New frmAutoNumbersEdit(Find(Scheme, Table), Table)
            frm.ShowDialog()
        End Using
    End Sub

    Public Sub PopulateListFromButtonControl(ByVal cbo As ComboBox, ByVal Table As ACTFunctions.TableType)
        cbo.Items.Clear()
        cbo.DisplayMember = "Name"
        cbo.Items.AddRange(AutonumberManager.GetAutonumbers(Table).ToArray())
    End Sub
End Class
