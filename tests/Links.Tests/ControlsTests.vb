' 086 Fenmelix.Act.Controls: the field and user pickers, the two-list picker and the formula box,
' on the database the launcher logged on to.
<Collection("Host")>
Public Class ControlsTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
    End Sub

    Private Function Fields(ByVal kind As CboACTFields.ACTFieldType, ByVal setup As Action(Of CboACTFields), Optional ByVal defaultField As String = Nothing) As CboACTFields
        ' TypeOfField is set before setup and Populate, since Populate lists the fields of that
        ' record type.
        Dim cbo As New CboACTFields With {.TypeOfField = kind}
        ' The filters are set before Populate, because the items are filled only when Populate
        ' runs.
        setup(cbo)
        If defaultField Is Nothing Then cbo.Populate(Fixture.App) Else cbo.Populate(Fixture.App, defaultField)
        Return cbo
    End Function

    Private Shared Function Names(ByVal cbo As ComboBox) As String()
        Return cbo.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub FieldPickerListsEachRecordTypesFieldsFilteredByType()
        ' Among contact fields, ID/Status is the only drop-down field this database has.
        Dim contact = Fields(CboACTFields.ACTFieldType.Contact, Sub(c) c.ShowDropDownFieldsOnly = True)
        Assert.Equal({"ID/Status"}, Names(contact))
        Dim company = Fields(CboACTFields.ACTFieldType.Company, Sub(c)
                                                                    ' Reflection turns off every Show…Fields property
                                                                    ' except ShowCurrencyFields; names ending in "Only"
                                                                    ' are not touched, so only currency fields remain.
                                                                    For Each p In GetType(CboACTFields).GetProperties().Where(Function(x) x.Name.StartsWith("Show") AndAlso x.Name.EndsWith("Fields"))
                                                                        p.SetValue(c, p.Name = "ShowCurrencyFields")
                                                                    Next
                                                                End Sub)
        Assert.Equal({"Revenue"}, Names(company))
        Assert.Contains("Description", Names(Fields(CboACTFields.ACTFieldType.Group, Sub(c) c.ShowWithoutDropDownFieldsOnly = True)))
        Assert.Contains("Stage", Names(Fields(CboACTFields.ACTFieldType.Opportunity, Sub(c) c.ShowMemoFields = False)))
    End Sub

    <Fact>
    Public Sub FieldPickerSelectsTheDefaultFieldAmongSortedItems()
        Dim cbo = Fields(CboACTFields.ACTFieldType.Contact, Sub(c)
                                                                End Sub, "TBL_CONTACT.EMAIL")
        Assert.Equal("E-mail", cbo.SelectedItem.ToString())
        ' The items must already be in case-insensitive order of the current culture.
        Assert.Equal(Names(cbo).OrderBy(Function(n) n, StringComparer.CurrentCultureIgnoreCase).ToArray(), Names(cbo))
    End Sub

    <Fact>
    Public Sub FieldPickerSelectsTheDefaultOnlyWhenItsFilterListsIt()
        Dim company = Fields(CboACTFields.ACTFieldType.Company, Sub(c) c.ShowWithoutDropDownFieldsOnly = True, "TBL_COMPANY.NAME")
        Assert.Equal("Company", company.SelectedItem.ToString())
        ' A default that the filter leaves out is not selected, and the index stays at -1.
        company = Fields(CboACTFields.ACTFieldType.Company, Sub(c) c.ShowDropDownFieldsOnly = True, "TBL_COMPANY.BUSINESS_PHONE")
        Assert.Equal(-1, company.SelectedIndex)
        Dim contact = Fields(CboACTFields.ACTFieldType.Contact, Sub(c) c.ShowDropDownFieldsOnly = True, "TBL_CONTACT.EMAIL")
        Assert.Equal(-1, contact.SelectedIndex)
        Dim excluded As New CboACTFields With {.TypeOfField = CboACTFields.ACTFieldType.Company}
        ' The exclusion list removes Phone, so its default cannot be selected either.
        excluded.Populate(Fixture.App, {"Phone"}, "TBL_COMPANY.BUSINESS_PHONE")
        Assert.Equal(-1, excluded.SelectedIndex)
        Dim opportunity As New CboACTFields With {.TypeOfField = CboACTFields.ACTFieldType.Opportunity}
        ' Excluding another field does not stop the default from being selected.
        opportunity.Populate(Fixture.App, {"Stage"}, "TBL_OPPORTUNITY.NAME")
        Assert.Equal("Opportunity Name", opportunity.SelectedItem.ToString())
    End Sub

    <Fact>
    Public Sub FieldPickerLeavesOutExcludedFieldsByWholeName()
        Dim cbo As New CboACTFields With {.TypeOfField = CboACTFields.ACTFieldType.Contact}
        ' Exclusion matches whole display names: "Phon" leaves Phone listed, and the empty entry
        ' removes nothing.
        cbo.Populate(Fixture.App, {"E-mail", "Phon", ""})
        Assert.DoesNotContain("E-mail", Names(cbo))
        Assert.Contains("Phone", Names(cbo))
    End Sub

    <Fact>
    Public Sub UserPickersListUsersByRoleAndStatus()
        Dim cbo As New cboACTUsers With {.ShowInactiveUsers = False}
        cbo.Populate(Fixture.App)
        ' With inactive users hidden only the two active users remain, listed in this order.
        Assert.Equal({"Allison Mikola", "Chris Huffman"}, Names(cbo))
        Dim lb As New lbACTUsers With {.ShowAdministratorRole = False, .ShowActiveUsers = False}
        lb.Populate(Fixture.App)
        Assert.Equal({"Brian Dunn"}, lb.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray())
        ' Hiding both active and inactive users leaves the list empty.
        Dim none As New cboACTUsers With {.ShowActiveUsers = False, .ShowInactiveUsers = False}
        none.Populate(Fixture.App)
        Assert.Empty(none.Items)
        ' Turning off every role likewise leaves nothing, whatever the users' status.
        Dim noRole As New lbACTUsers With {.ShowBrowseRole = False, .ShowRestrictedRole = False, .ShowStandardRole = False, .ShowManagerRole = False, .ShowAdministratorRole = False}
        noRole.Populate(Fixture.App)
        Assert.Empty(noRole.Items)
    End Sub

    <Fact>
    Public Sub TwoListPickerMovesItemsAcrossAndReordersThem()
        Using picker As New SelectComboNotSorted()
            For Each s In {"c", "a", "b"}
                picker.AddToSource(s)
            Next
            ' Two items are selected together, so one Add moves both across.
            picker.lstSource.SelectedItems.Add("b")
            picker.lstSource.SelectedItems.Add("c")
            picker.btnAdd.PerformClick()
            Assert.Equal({"b", "c"}, picker.SelectedItems.Cast(Of String)().ToArray())
            Assert.Equal(1, picker.AvailableCount)
            ' Setting -1 first makes the change to 1 raise a selection change even if 1 was
            ' already selected, so the buttons are updated.
            picker.lstTarget.SelectedIndex = -1
            picker.lstTarget.SelectedIndex = 1
            ' The last item can move up but not down.
            Assert.True(picker.btnUp.Enabled)
            Assert.False(picker.btnDown.Enabled)
            picker.btnUp.PerformClick()
            Assert.Equal({"c", "b"}, picker.SelectedItems.Cast(Of String)().ToArray())
            picker.btnClear.PerformClick()
            Assert.Equal(0, picker.SelectedCount)
            Assert.Equal("a", picker.AvailableItem(0))
            picker.AddToTarget("d")
            picker.AddToTarget("e")
            picker.lstTarget.SelectedIndex = 1
            Assert.True(picker.btnUp.Enabled)
            ' Clearing the target list also disables Up and Remove, since nothing is left to act
            ' on.
            picker.ClearTargetList()
            Assert.False(picker.btnUp.Enabled)
            Assert.False(picker.btnRemove.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub FormulaBoxColoursItsSyntaxAsTyped()
        Using form As New Form(), box As New RTextSyntax With {.Dock = DockStyle.Fill}
            form.Controls.Add(box)
            form.Show()
            For Each ch In "Left(<string>, 2) 'x"
                ' Each character is inserted through SelectedText, so the colouring runs after
                ' every insertion as it does while typing.
                box.SelectedText = ch
            Next
            Dim colourAt = Function(i As Integer) As Color
                               box.Select(i, 1)
                               Return box.SelectionColor
                           End Function
            ' Colours are compared by ToArgb, because Color equality also compares named and
            ' unnamed colours and would fail for equal values.
            Assert.Equal(Color.Blue.ToArgb(), colourAt(0).ToArgb())
            ' Index 6 is the "s" of "<string>", inside the placeholder.
            Assert.Equal(Color.Red.ToArgb(), colourAt(6).ToArgb())
            ' Index 19 is the "x" after the apostrophe, which starts the comment.
            Assert.Equal(Color.Green.ToArgb(), colourAt(19).ToArgb())
        End Using
    End Sub
End Class
