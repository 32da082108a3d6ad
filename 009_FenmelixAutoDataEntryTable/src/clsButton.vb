''' <summary>
''' What the AutoDataEntry Table Button (112) calls by name in this add-on: it runs, edits and
''' lists the schemes of a table. A scheme is named by its reference field's display name.
''' </summary>
Public Class clsButton

    Private Shared Function FindScheme(ByVal Scheme As String, ByVal Table As ACTExpo.ACTFunctions.TableType) As clsScheme
        If Plugin.curSchemes Is Nothing Then Return Nothing
        Return Plugin.curSchemes.GetSchemes(Table)?.FirstOrDefault(Function(s) s.ReferenceFieldDisplayName = Scheme)
    End Function

    ''' <summary>Runs the scheme on the current record's value of its reference field.</summary>
    Public Sub Clicked(ByVal Scheme As String, ByVal Table As ACTExpo.ACTFunctions.TableType)
        If Not Plugin.ThisAddon.Registration.IsCurrentUserAuthorized Then Return
        Dim s = FindScheme(Scheme, Table)
        If s Is Nothing OrElse s.ReferenceField Is Nothing Then
            MessageBox.Show("Cannot find the scheme '" & Scheme & "'.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        modTreatScheme.TreatScheme(s, CStr(CurrentRecordManager.Values.GetFieldValue(s.ReferenceField, Nothing, Nothing)))
    End Sub

    ''' <summary>Opens the scheme in the scheme editor and saves it when the editor returns OK.</summary>
    Public Sub Edit(ByVal Scheme As String, ByVal Table As ACTExpo.ACTFunctions.TableType)
        Dim s = FindScheme(Scheme, Table)
        If s Is Nothing Then
            MessageBox.Show("Cannot find the scheme '" & Scheme & "'.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim others = Plugin.curSchemes.GetSchemes(Table).Where(Function(o) o IsNot s).Select(Function(o) o.ReferenceFieldDisplayName).ToArray()
        Using frm As New frmWizard(s, others)
            If frm.ShowDialog() = DialogResult.OK Then LoadSaveSettings.SaveSettings(s, Table, Plugin.DataPathToBeUsed)
        End Using
    End Sub

    ''' <summary>Fills the list with the table's schemes and selects the named one.</summary>
    Public Sub PopulateListFromButtonControl(ByVal cbo As ComboBox, ByVal Table As ACTExpo.ACTFunctions.TableType, ByVal Scheme As String)
        cbo.Items.Clear()
        cbo.DisplayMember = "ReferenceFieldDisplayName"
        Dim schemes = If(Plugin.curSchemes Is Nothing, Nothing, Plugin.curSchemes.GetSchemes(Table))
        If schemes Is Nothing Then Return
        For Each s In schemes
            cbo.Items.Add(s)
            If s.ReferenceFieldDisplayName = Scheme Then cbo.SelectedItem = s
        Next
    End Sub
End Class
