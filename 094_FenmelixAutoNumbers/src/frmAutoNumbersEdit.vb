' Shows one autonumber in a fixed dialog and writes it back through AutonumberManager when OK
' passes its checks. The constructor fills the field list from the table's own field descriptors
' and then loads the autonumber's values into the controls. btnOK_Click copies them back into that
' same object, so a caller that passed an autonumber sees it changed even without reading
' ReturnedValue. The name the dialog opened with is kept so that a rename can remove the old
' section before the new one is saved.
Imports Fenmelix.ACTExpo

''' <summary>
''' Edits an autonumber of a table (a new one when given none): its name, the field it writes, its
''' syntax, next number, digits, step and overwrite rule. OK stores it (a renamed one replaces the
''' old entry) and returns it as ReturnedValue.
''' </summary>
Public Class frmAutoNumbersEdit
    Inherits Form

    Public ReturnedValue As Autonumber
    ''' <summary>
    ''' Either the autonumber passed in or a new one for the table; every edit lands on this object.
    ''' </summary>
    Private ReadOnly _an As Autonumber
    ''' <summary>
    ''' Nothing for a new autonumber, because its Name was never set; OK uses this to tell a new
    ''' entry from a renamed one.
    ''' </summary>
    Private ReadOnly _OldName As String
    Friend WithEvents txtName As New TextBox With {.Name = "txtName", .Bounds = New Rectangle(110, 12, 262, 20)}
    Friend WithEvents cboField As New ComboBox With {.Name = "cboField", .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "DisplayName", .Bounds = New Rectangle(110, 38, 262, 21)}
    Friend WithEvents txtSyntax As New TextBox With {.Name = "txtSyntax", .Bounds = New Rectangle(110, 65, 262, 20)}
    ''' <summary>
    ''' A ceiling of Integer.MaxValue keeps CInt from overflowing when the value is copied back.
    ''' </summary>
    Friend WithEvents numNext As New NumericUpDown With {.Name = "numNext", .Maximum = Integer.MaxValue, .Bounds = New Rectangle(110, 91, 100, 20)}
    Friend WithEvents numDigits As New NumericUpDown With {.Name = "numDigits", .Maximum = 20, .Bounds = New Rectangle(110, 117, 100, 20)}
    ''' <summary>
    ''' A step below 1 cannot be chosen here, so Increment always moves the counter forward.
    ''' </summary>
    Friend WithEvents numStep As New NumericUpDown With {.Name = "numStep", .Minimum = 1, .Maximum = 1000, .Bounds = New Rectangle(110, 143, 100, 20)}
    Friend WithEvents chkOverwrite As New CheckBox With {.Name = "chkOverwrite", .Text = "Overwrite a filled field", .Bounds = New Rectangle(110, 169, 262, 20)}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Bounds = New Rectangle(216, 200, 75, 23)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(297, 200, 75, 23)}

    Public Sub New(ByVal an As Autonumber, ByVal Table As ACTFunctions.TableType)
        _an = If(an, New Autonumber With {.Table = Table})
        _OldName = _an.Name
        Text = Table.ToString() & " Autonumber"
        ClientSize = New Size(384, 235)
        FormBorderStyle = FormBorderStyle.FixedDialog
        CancelButton = btnCancel
        ' There is one caption row for each 26 pixels, starting at 15, so the labels sit level
        ' with the controls at 12, 38, 65 and so on.
        Dim y = 15
        For Each caption In {"Name:", "Field:", "Syntax:", "Next number:", "Digits:", "Step:"}
            Controls.Add(New Label With {.Text = caption, .Bounds = New Rectangle(12, y, 95, 18)})
            y += 26
        Next
        Controls.AddRange(New Control() {txtName, cboField, txtSyntax, numNext, numDigits, numStep, chkOverwrite, btnOK, btnCancel})
        Dim fw = Plugin.ACTAPPL.ActFramework
        Dim fields As Act.Framework.ComponentModel.DBFieldDescriptor()
        Select Case Table
            Case ACTFunctions.TableType.Company : fields = fw.Companies.GetFieldDescriptors()
            Case ACTFunctions.TableType.Group : fields = fw.Groups.GetFieldDescriptors()
            Case ACTFunctions.TableType.Opportunity : fields = fw.Opportunities.GetFieldDescriptors()
            ' Any other table, Contact included, offers contact fields.
            Case Else : fields = fw.Contacts.GetFieldDescriptors()
        End Select
        cboField.Items.AddRange(fields.OrderBy(Function(f) f.DisplayName).ToArray())
        ' The match ignores case. With no match, e.g. for a new autonumber, nothing is selected,
        ' and OK refuses until a field is chosen.
        cboField.SelectedItem = fields.FirstOrDefault(Function(f) String.Equals(f.Name, _an.TargetFieldName, StringComparison.OrdinalIgnoreCase))
        txtName.Text = _an.Name
        txtSyntax.Text = _an.Syntax
        numNext.Value = _an.NextNumber
        numDigits.Value = _an.Digits
        numStep.Value = _an.Step
        chkOverwrite.Checked = _an.Overwrite = Autonumber.OverWriteType.Always
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If txtName.Text.Trim() = "" OrElse cboField.SelectedItem Is Nothing Then
            MessageBox.Show("Enter a name and choose the field to number.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' Delete finds the section by the object's current Name, so it must run before the name
        ' changes; renaming "A" to "B" removes "Contact:A", and Save then writes "Contact:B".
        If _OldName IsNot Nothing AndAlso _OldName <> txtName.Text.Trim() Then _an.Delete()
        _an.Name = txtName.Text.Trim()
        _an.TargetFieldName = CType(cboField.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name
        _an.Syntax = txtSyntax.Text
        _an.NextNumber = CInt(numNext.Value)
        _an.Digits = CInt(numDigits.Value)
        _an.Step = CInt(numStep.Value)
        ' An unchecked box stores Never.
        _an.Overwrite = If(chkOverwrite.Checked, Autonumber.OverWriteType.Always, Autonumber.OverWriteType.Never)
        AutonumberManager.Save(_an)
        ReturnedValue = _an
        DialogResult = DialogResult.OK
    End Sub
End Class
