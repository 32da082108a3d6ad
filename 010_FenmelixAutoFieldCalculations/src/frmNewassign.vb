''' <summary>
''' Assigns a calculation or series of the table to a field: it runs when the field's value changes
''' or when the field is left, in this database, or in all databases for one available to all. The
''' field's earlier assignments of that scope are replaced, and the assignments saved.
''' </summary>
Friend Class frmNewassign
    Inherits Form

    Friend WithEvents cboField As New ACTExpo.Controls.CboACTFields With {.Name = "cboField", .Location = New Point(130, 12), .Width = 220}
    Friend WithEvents rbChange As New RadioButton With {.Name = "rbChange", .Text = "When its value changes", .Location = New Point(130, 42), .AutoSize = True, .Checked = True}
    Friend WithEvents rbExit As New RadioButton With {.Name = "rbExit", .Text = "When it is left", .Location = New Point(130, 64), .AutoSize = True}
    ''' <summary>
    ''' PopulateList fills this box with AFCFile items, and btnOK_Click casts the selection back to
    ''' AFCFile.
    ''' </summary>
    Friend WithEvents cboCalc As New ComboBox With {.Name = "cboCalc", .Location = New Point(130, 92), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList}
    ''' <summary>
    ''' Stays disabled and unchecked until the chosen calculation or series is itself for all
    ''' databases.
    ''' </summary>
    Friend WithEvents chkAllDBs As New CheckBox With {.Name = "chkAllDBs", .Text = "For all databases", .Location = New Point(130, 122), .AutoSize = True, .Enabled = False}
    ''' <summary>
    ''' OK carries no DialogResult, so the dialog stays open when the check in btnOK_Click fails; on
    ''' success the handler sets OK itself.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(194, 156)}

    Public Sub New(ByVal Table As ACTExpo.ACTFunctions.TableType)
        Text = "New Assignment"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False
        ClientSize = New Size(362, 192)
        Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(276, 156)}
        Controls.Add(New Label With {.Text = "Field:", .Location = New Point(12, 15), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Run:", .Location = New Point(12, 44), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Calculation or series:", .Location = New Point(12, 95), .AutoSize = True})
        Controls.AddRange(New Control() {cboField, rbChange, rbExit, cboCalc, chkAllDBs, btnOK, cancel})
        AcceptButton = btnOK : CancelButton = cancel
        cboField.TypeOfField = Table
        cboField.Populate2(ACTAPPL)
        PopulateList(cboCalc, Nothing, Table)
    End Sub

    Private Sub cboCalc_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCalc.SelectedIndexChanged
        ' The selection is wrapped in a new CalculationFile only to read its Scope. Unchecking the
        ' box when it is disabled keeps a this-database file from being assigned for all
        ' databases.
        chkAllDBs.Enabled = New CalculationFile(cboCalc.SelectedItem).Scope = CalculationFile.ScopeType.ForAllDBs
        If Not chkAllDBs.Enabled Then chkAllDBs.Checked = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Both a field and a calculation or series must be chosen; otherwise the dialog stays
        ' open.
        If cboField.SelectedItem Is Nothing OrElse cboCalc.SelectedItem Is Nothing Then
            MessageboxShow("Select a field and a calculation or calculation series.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim field As String = cboField.SelectedItem.Name
        Dim scope = If(chkAllDBs.Checked, CalculationFile.ScopeType.ForAllDBs, CalculationFile.ScopeType.ForThisDB)
        ' rbExit selects the Exit type and anything else gives Change (rbChange starts checked).
        ' The assignment names the file by NameWithExtension and the field by its Name.
        Dim ass As New clsAssignment(If(rbExit.Checked, clsAssignment.AssignmentType.Exit, clsAssignment.AssignmentType.Change), CType(cboCalc.SelectedItem, AFCFile).NameWithExtension, field, scope)
        Dim assignments As clsDBAssignments
        ' For all databases, the field's all-database assignments are removed first so the new one
        ' replaces them, and the new assignment then goes into that collection.
        If scope = CalculationFile.ScopeType.ForAllDBs Then
            AssignmentMgr.RemoveFromAllDBS(field, False)
            assignments = AssignmentMgr.AssignmentsForAllDBs
        Else
            ' An assignment for all databases on the field stays unless the user removes it.
            AssignmentMgr.Remove(field, True)
            assignments = AssignmentMgr.AssignmentsForThisDB
        End If
        ' Exit and change assignments are kept in separate lists within the chosen collection.
        If ass.Type = clsAssignment.AssignmentType.Exit Then assignments.AddExitAssignment(ass) Else assignments.AddChangeAssignment(ass)
        ' All assignment collections are saved in one call, and setting DialogResult afterwards
        ' closes the dialog.
        AssignmentMgr.SaveAllAssignments()
        DialogResult = DialogResult.OK
    End Sub
End Class
