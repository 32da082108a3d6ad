' Stand-in for the host's Act.UI.Lookups.LookupByEntityDialog: the Lookup window of a field. It offers
' the comparisons ("operatorComboBox") and a value ("valueComboBox"); OK looks up the records of the
' field's table (contacts, companies, groups) whose value meets the condition and makes them the
' current list, its first record current.
Namespace Act.UI.Lookups
    Public Class LookupByEntityDialog
        Inherits Form

        Private Shared ReadOnly Tests As New Dictionary(Of String, Func(Of String, String, Boolean)) From {
            {"Starts With", Function(v, x) v.StartsWith(x, StringComparison.OrdinalIgnoreCase)},
            {"Contains", Function(v, x) v.IndexOf(x, StringComparison.OrdinalIgnoreCase) >= 0},
            {"Contains Data", Function(v, x) v <> ""},
            {"Does Not Contain", Function(v, x) v.IndexOf(x, StringComparison.OrdinalIgnoreCase) < 0},
            {"Does Not Contain Data", Function(v, x) v = ""},
            {"Ends With", Function(v, x) v.EndsWith(x, StringComparison.OrdinalIgnoreCase)},
            {"Equal To (=)", Function(v, x) String.Equals(v, x, StringComparison.OrdinalIgnoreCase)},
            {"Not Equal To (!=)", Function(v, x) Not String.Equals(v, x, StringComparison.OrdinalIgnoreCase)},
            {"Greater Than", Function(v, x) String.Compare(v, x, StringComparison.OrdinalIgnoreCase) > 0},
            {"Less Than", Function(v, x) String.Compare(v, x, StringComparison.OrdinalIgnoreCase) < 0}}

        Private ReadOnly App As ActApplication
        Private ReadOnly Field As Act.Framework.ComponentModel.DBFieldDescriptor
        Private ReadOnly operatorComboBox As New ComboBox With {.Name = "operatorComboBox", .DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
        Private ReadOnly valueComboBox As New ComboBox With {.Name = "valueComboBox", .Dock = DockStyle.Top}

        Public Sub New(ByVal app As ActApplication, ByVal field As Act.Framework.ComponentModel.DBFieldDescriptor)
            Me.App = app : Me.Field = field
            Text = "Lookup " & field.DisplayName
            ClientSize = New Size(360, 110)
            Dim ok As New Button With {.Name = "okButton", .Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Controls.AddRange(New Control() {valueComboBox, operatorComboBox, New Label With {.Text = field.DisplayName, .Dock = DockStyle.Top}, ok})
            AcceptButton = ok
            operatorComboBox.Items.AddRange(Tests.Keys.ToArray())
            operatorComboBox.SelectedIndex = 0
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            If DialogResult <> DialogResult.OK Then Return
            Dim test = Tests(operatorComboBox.Text)
            Dim meets = Function(records As IEnumerable(Of Act.Framework.MutableEntities.MutableEntity)) records.Where(Function(r) test(If(Field.GetValue(r), "").ToString(), valueComboBox.Text)).Select(Function(r) r.ID).ToArray()
            Dim state = App.ApplicationState
            Select Case Field.TableName
                Case "TBL_COMPANY"
                    state.CurrentCompanyList = App.ActFramework.Companies.GetCompaniesByID(Nothing, meets(App.ActFramework.Companies.GetCompanies(Nothing)))
                    state.CurrentCompany = state.CurrentCompanyList.FirstOrDefault()
                Case "TBL_GROUP"
                    state.CurrentGroupList = App.ActFramework.Groups.GetGroupsByID(Nothing, meets(App.ActFramework.Groups.GetGroups(Nothing)))
                    state.CurrentGroup = state.CurrentGroupList.FirstOrDefault()
                Case Else
                    Dim found = App.ActFramework.Contacts.GetContactsByID(Nothing, meets(App.ActFramework.Contacts.GetContacts(Nothing)))
                    state.SetCurrentContactList(found, App.ActFramework.Lookups.LookupContacts(found))
            End Select
        End Sub
    End Class
End Namespace
