''' <summary>
''' The lists setup: for contacts, companies or groups, each list names its target field, its
''' reference field, the static list for each reference value and a default static list; the
''' static lists hold the values (separated by ";"). OK saves every file.
''' </summary>
Friend Class frmSetup
    Inherits Form

    ''' <summary>
    ''' Index 0, 1 and 2 stand for Contact, Company and Group. Both the Manager property and
    ''' ShowTable map by this index, and each sends anything other than 0 or 1 to Group.
    ''' </summary>
    Friend ReadOnly cboTable As New ComboBox With {.Name = "cboTable", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(12, 12), .Width = 150}
    Friend ReadOnly lstLists As New ListBox With {.Name = "lstLists", .Location = New Point(12, 40), .Size = New Size(150, 200)}
    ''' <summary>
    ''' DisplayMember shows each field's display name, while SelectedItem stays the field
    ''' descriptor. SaveList stores the descriptor's Name, not the text shown.
    ''' </summary>
    Friend ReadOnly cboTarget As New ComboBox With {.Name = "cboTarget", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(280, 12), .Width = 200, .DisplayMember = "DisplayName"}
    Friend ReadOnly cboReference As New ComboBox With {.Name = "cboReference", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(280, 40), .Width = 200, .DisplayMember = "DisplayName"}
    Friend ReadOnly txtDefault As New TextBox With {.Name = "txtDefault", .Location = New Point(280, 68), .Width = 200}
    ''' <summary>
    ''' Checked starts True, matching the IsActivated default that ShowList gives a blank list.
    ''' </summary>
    Friend ReadOnly chkActivated As New CheckBox With {.Name = "chkActivated", .Text = "Activated", .Location = New Point(490, 12), .Checked = True}
    ''' <summary>
    ''' Each row pairs a value of the reference field with the name of the static list to offer for
    ''' it. SaveList reads column 0 as the value and column 1 as the list name.
    ''' </summary>
    Friend ReadOnly gridAssoc As New DataGridView With {.Name = "gridAssoc", .Location = New Point(170, 96), .Size = New Size(420, 144)}
    Friend ReadOnly gridStatic As New DataGridView With {.Name = "gridStatic", .Location = New Point(12, 276), .Size = New Size(578, 150)}
    Friend ReadOnly btnSaveList As New Button With {.Name = "btnSaveList", .Text = "Save list", .Location = New Point(500, 40)}
    Friend ReadOnly btnDeleteList As New Button With {.Name = "btnDeleteList", .Text = "Delete list", .Location = New Point(500, 68)}
    Friend ReadOnly btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(434, 436), .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = Plugin.ThisAddon.Name
        ClientSize = New Size(602, 470)
        FormBorderStyle = FormBorderStyle.FixedDialog
        gridAssoc.Columns.Add("Value", "Reference field value")
        gridAssoc.Columns.Add("ListName", "Static list")
        gridStatic.Columns.Add("Name", "Static list")
        gridStatic.Columns.Add("Values", "Values (separated by ;)")
        gridStatic.Columns("Values").Width = 400
        ' The static-lists grid is filled once, here. Changing the table does not reload it,
        ' because static lists are shared by all three tables.
        For Each l In If(Plugin.StaticListsManager.GetLists, New clsStaticList() {})
            gridStatic.Rows.Add(l.Name, l.Values)
        Next
        Controls.AddRange({cboTable, lstLists, New Label With {.Text = "Target field:", .Location = New Point(170, 15)}, cboTarget,
                           New Label With {.Text = "Reference field:", .Location = New Point(170, 43)}, cboReference,
                           New Label With {.Text = "Default static list:", .Location = New Point(170, 71)}, txtDefault, chkActivated,
                           gridAssoc, New Label With {.Text = "Static lists:", .Location = New Point(12, 256)}, gridStatic, btnSaveList, btnDeleteList, btnOK,
                           New Button With {.Text = "Cancel", .Location = New Point(515, 436), .DialogResult = DialogResult.Cancel}})
        ' The handlers are attached before SelectedIndex is set to 0. That assignment therefore
        ' fires ShowTable, which fills the field combos and the list box for contacts.
        AddHandler cboTable.SelectedIndexChanged, Sub() ShowTable()
        ' TryCast and ?. give Nothing when nothing is selected or the box is cleared. ShowList
        ' then shows an empty, activated list.
        AddHandler lstLists.SelectedIndexChanged, Sub() ShowList(TryCast(lstLists.SelectedItem, ListItem)?.List)
        AddHandler btnSaveList.Click, Sub() SaveList()
        AddHandler btnDeleteList.Click, Sub() DeleteList()
        ' The OK button's DialogResult closes the dialog after this handler runs, so SaveAll
        ' finishes first. Cancel skips saving. Lists already changed by Save list or Delete list
        ' stay changed in the shared managers until they are loaded again.
        AddHandler btnOK.Click, Sub() SaveAll()
        cboTable.Items.AddRange({"Contact", "Company", "Group"})
        cboTable.SelectedIndex = 0
    End Sub

    ''' <summary>A list as the list box shows it: its target field's display name.</summary>
    Private Class ListItem
        Public List As clsList
        Public Overrides Function ToString() As String
            ' Looks the stored field name up among contact fields, then company fields, then group
            ' fields, and takes the first display name found. When none matches, it shows the raw
            ' name. A name that exists in both contacts and companies shows the contact display
            ' name, even on the company table.
            Return If(Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(List.TargetField)?.DisplayName, If(Plugin.ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor(List.TargetField)?.DisplayName, If(Plugin.ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor(List.TargetField)?.DisplayName, List.TargetField)))
        End Function
    End Class

    Private ReadOnly Property Manager As clsListManager
        Get
            ' SelectedIndex is -1 only while the combo is empty; in that case Case Else would
            ' return the group manager.
            Select Case cboTable.SelectedIndex
                Case 0 : Return Plugin.ContactListsManager
                Case 1 : Return Plugin.CompanyListsManager
                Case Else : Return Plugin.GroupListsManager
            End Select
        End Get
    End Property

    Private Sub ShowTable()
        Dim fw = Plugin.ACTAPPL.ActFramework
        Dim fields As Act.Framework.ComponentModel.DBFieldDescriptor() = Nothing
        Select Case cboTable.SelectedIndex
            Case 0 : fields = fw.Contacts.GetContactFieldDescriptors()
            Case 1 : fields = fw.Companies.GetCompanyFieldDescriptors()
            Case Else : fields = fw.Groups.GetGroupFieldDescriptors()
        End Select
        cboTarget.Items.Clear() : cboReference.Items.Clear()
        ' The same field array fills both combos, so the target and reference fields come from the
        ' same table. Clearing first stops fields of the previous table from remaining.
        cboTarget.Items.AddRange(fields) : cboReference.Items.AddRange(fields)
        lstLists.Items.Clear()
        ' A manager whose GetLists returns Nothing shows an empty list box instead of failing.
        For Each l In If(Manager.GetLists, New clsList() {})
            lstLists.Items.Add(New ListItem With {.List = l})
        Next
        ' After a table change the editor is blanked, so details of the previous table's list are
        ' never shown against the new table's fields.
        ShowList(Nothing)
    End Sub

    Private Sub ShowList(ByVal l As clsList)
        ' Nothing stands for a new list. A fresh clsList with IsActivated True clears every
        ' control to its starting state.
        If l Is Nothing Then l = New clsList With {.IsActivated = True}
        ' FirstOrDefault gives Nothing when the stored field name is not among this table's
        ' fields. The combo is then left with no selection, and SaveList will refuse to store the
        ' list until a field is chosen.
        cboTarget.SelectedItem = cboTarget.Items.Cast(Of Act.Framework.ComponentModel.DBFieldDescriptor).FirstOrDefault(Function(f) f.Name = l.TargetField)
        cboReference.SelectedItem = cboReference.Items.Cast(Of Act.Framework.ComponentModel.DBFieldDescriptor).FirstOrDefault(Function(f) f.Name = l.ReferenceField)
        txtDefault.Text = l.DefaultList
        chkActivated.Checked = l.IsActivated
        gridAssoc.Rows.Clear()
        For Each a In If(l.Associations, New clsAssoc() {})
            gridAssoc.Rows.Add(a.Value, a.ListName)
        Next
    End Sub

    ''' <summary>Stores the list shown in place of the list of the same target field.</summary>
    Public Sub SaveList()
        ' Both a target and a reference field are required. Without them the click does nothing
        ' and shows no message.
        If cboTarget.SelectedItem Is Nothing OrElse cboReference.SelectedItem Is Nothing Then Return
        Dim l As New clsList With {.TargetField = CType(cboTarget.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name,
            .ReferenceField = CType(cboReference.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name,
            .DefaultList = txtDefault.Text, .IsActivated = chkActivated.Checked,
            .Associations = (From r In gridAssoc.Rows.Cast(Of DataGridViewRow)() Where Not r.IsNewRow Select New clsAssoc(CStr(If(r.Cells(0).Value, "")), CStr(If(r.Cells(1).Value, "")))).ToArray()}
        ' Deleting by target field and then adding keeps at most one list per target field. Saving
        ' again for the same field replaces the old list.
        Manager.Delete(l.TargetField)
        Manager.Add(l)
        ' Rebuilding the table refreshes the list box with the stored list and blanks the editor.
        ShowTable()
    End Sub

    Private Sub DeleteList()
        ' The list deleted is the one whose target field is chosen in the combo, not the one
        ' highlighted in the list box.
        If cboTarget.SelectedItem Is Nothing Then Return
        Manager.Delete(CType(cboTarget.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name)
        ShowTable()
    End Sub

    ''' <summary>Takes the static lists from their grid and saves every file.</summary>
    Public Sub SaveAll()
        Dim statics As New clsStaticListManager
        ' Rows with an empty name are dropped. CStr of an empty cell gives Nothing, which VB
        ' compares equal to "". Names are not checked for duplicates, so two rows with one name
        ' are both kept.
        For Each r In gridStatic.Rows.Cast(Of DataGridViewRow)().Where(Function(x) Not x.IsNewRow AndAlso CStr(x.Cells(0).Value) <> "")
            statics.Add(New clsStaticList(CStr(r.Cells(0).Value), CStr(If(r.Cells(1).Value, ""))))
        Next
        ' The shared manager is replaced before the files are written, so the new static lists are
        ' in memory even if a write below fails.
        Plugin.StaticListsManager = statics
        ' The data folder is created first; writing into a missing folder would throw.
        IO.Directory.CreateDirectory(Plugin.cAppPath)
        ' All four files are rewritten on each OK, at the paths LoadAllLists last chose. These
        ' follow the master database when one is set in the sync options.
        LoadSaveSettings.Save(Plugin.ContactListsManager, Plugin.sContactListFile)
        LoadSaveSettings.Save(Plugin.CompanyListsManager, Plugin.sCompanyListFile)
        LoadSaveSettings.Save(Plugin.GroupListsManager, Plugin.sGroupListFile)
        LoadSaveSettings.Save(statics, Plugin.sStaticListFile)
    End Sub
End Class
