''' <summary>
''' Creates or edits a rule set: a name and the rules of the grid's table that it groups, checked in
''' the list. A rule checked higher in the list wins where two rules colour the same cell.
''' </summary>
Public Class frmRuleSet
    Inherits Form

    Private ReadOnly _currentRuleSet As RuleSet
    Private ReadOnly _tableType As ColoringRule.TableTypeEnum

    ''' <summary>Set only when OK saved the rule set; Nothing after Cancel.</summary>
    Friend newRuleSet As RuleSet = Nothing

    Friend WithEvents txtName As New TextBox With {.Name = "txtName", .Location = New Point(60, 10), .Width = 290}
    Friend WithEvents clbRules As New CheckedListBox With {.Name = "clbRules", .Location = New Point(12, 58), .Size = New Size(338, 180), .CheckOnClick = True, .DisplayMember = "DisplayName"}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(194, 248)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(275, 248), .DialogResult = DialogResult.Cancel}

    ''' <summary>A rule set of Nothing means a new rule set for the table of the group's grid.</summary>
    Public Sub New(ByVal ruleSet As RuleSet, ByVal group As GridGroup)
        _currentRuleSet = ruleSet
        _tableType = If(ruleSet Is Nothing, RuleManager.GetTableFromGridGroup(group), ruleSet.TableType)
        Text = If(ruleSet Is Nothing, "New Rule Set", "Edit Rule Set")
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(362, 282)
        Controls.AddRange({New Label With {.Text = "Name:", .Location = New Point(12, 13), .AutoSize = True},
                           New Label With {.Text = "Rules:", .Location = New Point(12, 40), .AutoSize = True}, txtName, clbRules, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel

        ' The set's own rules first, in its order and checked, then the table's other rules.
        Dim rules As Dictionary(Of String, Rule) = Plugin.databaseRules.RuleDictionary()(_tableType)
        If ruleSet IsNot Nothing Then
            txtName.Text = ruleSet.Name
            For Each r As Rule In ruleSet.Rules()
                If rules.ContainsKey(r.Name) Then clbRules.Items.Add(rules(r.Name), True)
            Next
        End If
        For Each r As Rule In rules.Values
            If Not clbRules.Items.Contains(r) Then clbRules.Items.Add(r, False)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim name As String = txtName.Text.Trim
        If name = String.Empty Then
            MessageBox.Show("You need to give a name to the rule set!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Return
        End If
        If clbRules.CheckedItems.Count = 0 Then
            MessageBox.Show("You need to select at least one rule!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim renamed As Boolean = _currentRuleSet IsNot Nothing AndAlso _currentRuleSet.Name.ToLower <> name.ToLower
        If (_currentRuleSet Is Nothing OrElse renamed) AndAlso Plugin.databaseRules.RuleSetExists(name, _tableType) Then
            If MessageBox.Show("A rule set with the same name already exists! Do you want overwrite it?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                txtName.Focus()
                Return
            End If
        End If

        newRuleSet = New RuleSet(name, _tableType)
        For Each r As Rule In clbRules.CheckedItems
            newRuleSet.AddRule(r)
        Next
        If Not Plugin.databaseRules.AddRuleSet(newRuleSet) Then
            MessageBox.Show("Unable to save the rule set to the data folder. Please check that the data folder exists as set under Options>Preferences and that you have read/write permissions to it.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf renamed Then
            Plugin.databaseRules.DeleteRuleSet(_currentRuleSet)
        End If
        DialogResult = DialogResult.OK
    End Sub
End Class
