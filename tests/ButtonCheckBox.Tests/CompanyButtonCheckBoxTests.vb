' 122 CompanyButtonCheckBox: a company Yes/No field shown as On/Off buttons.
Imports ActHost
Imports Fenmelix.Company_ButtonCheckBox.CustomComponent

''' <summary>
''' Checks the company On/Off button control in the shared host. It shows the Key Account Yes/No
''' field of the current company, follows record changes and saves through the detail view. The same
''' right-click menu is tested, along with designer placement, which asks only for the field and
''' adds a caption label beside the control. Each test binds the launched instance to Key Account
''' and connects the company view's list before it switches records, and a test that changes data
''' restores it.
''' </summary>
<Collection("Host")>
Public Class CompanyButtonCheckBoxTests
    Implements IClassFixture(Of ButtonCheckBoxFixture)

    ''' <summary>
    ''' This host is shared with the contact tests' fixture type, so company records changed here
    ''' must be put back.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As ButtonCheckBoxFixture)
        Me.Fixture = fixture.Host
    End Sub

    Private ReadOnly Property KeyAccount As Act.Framework.Companies.CompanyFieldDescriptor
        Get
            ' Single throws unless the company fields contain exactly one field shown as Key
            ' Account.
            Return Fixture.App.ActFramework.Companies.GetCompanyFieldDescriptors().Single(Function(f) f.DisplayName = "Key Account")
        End Get
    End Property

    <Fact>
    Public Sub ShowsTheCurrentCompanysFieldFollowsRecordsAndWritesBackOnSave()
        Dim view = Fixture.App.DetailViews("Company")
        Dim c = CType(Fixture.LayoutControl(GetType(CompanyButtonCheckBox).FullName), CompanyButtonCheckBox)
        ' The launched control is rebound in every test, so each test works whether or not another
        ' test ran first.
        c.CompanyFieldDescriptor = KeyAccount
        ' The company detail view's list component is connected to its own mutable entity list
        ' before the current company is changed, and the asserts that follow read the state after
        ' those changes.
        view.ListComponent.Connect(view.ListComponent.MutableEntityList)
        Dim companies = Fixture.App.ApplicationState.CurrentCompanyList
        Fixture.App.ApplicationState.CurrentCompany = companies(0)
        Assert.True(c.CheckedState)
        Fixture.App.ApplicationState.CurrentCompany = companies(1)
        Assert.False(c.CheckedState)

        ' This is the same panel lookup as the contact tests' Reel: the radio buttons sit in the
        ' one Panel not named GroupBox1.
        Dim onButton = CType(c.Controls.OfType(Of Panel)().Single(Function(p) p.Name <> "GroupBox1").Controls("rbOn"), RadioButton)
        onButton.Checked = True
        ' Here the save goes through the detail view's SaveRecord rather than the menu command,
        ' and the assertion reads the stored value straight from the record.
        view.SaveRecord()
        Assert.Equal(True, KeyAccount.GetValue(companies(1)))
        ' Returns company 1 to No for the tests that follow.
        KeyAccount.SetValue(companies(1), False)
    End Sub

    <Fact>
    Public Sub RightClickOnTheButtonsOffersManualAndAbout()
        Dim view = Fixture.App.DetailViews("Company")
        Dim c = CType(Fixture.LayoutControl(GetType(CompanyButtonCheckBox).FullName), CompanyButtonCheckBox)
        c.CompanyFieldDescriptor = KeyAccount
        view.ListComponent.Connect(view.ListComponent.MutableEntityList)
        Fixture.App.ApplicationState.CurrentCompany = Fixture.App.ApplicationState.CurrentCompanyList(0)
        Dim offButton = c.Controls.OfType(Of Panel)().Single(Function(p) p.Name <> "GroupBox1").Controls("rbOff")
        ' The menu runs its own loop while shown, which answers no timer: another thread closes it.
        Dim field = GetType(CompanyButtonCheckBox).GetField("_ContextMenu1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' The menu's own loop does not service WinForms timers, so a thread-pool timer polls the
        ' private menu field every 300 ms and deactivates the tracker of a menu once one is shown.
        Using closer As New Threading.Timer(Sub()
                                                Dim shown = CType(field.GetValue(c), ContextMenu)
                                                If shown Is Nothing Then Return
                                                Dim tracker = GetType(Menu).GetProperty("Tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(shown)
                                                tracker.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(tracker, Nothing)
                                            End Sub, Nothing, 300, 300)
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(offButton, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
        End Using
        ' The menu field is read after the timer is disposed; it is filled only if the right click
        ' built a menu.
        Dim menu = CType(field.GetValue(c), ContextMenu)
        Assert.NotNull(menu)
        Assert.Equal({"User's manual", "-", "About..."}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksTheFieldAndAddsACaptionLabel()
        Dim designer As LayoutDesigner = Nothing
        Dim seen = Answer(Sub() designer = New LayoutDesigner(GetType(CompanyButtonCheckBox)),
                          Sub(f)
                              ' The company control's field picker is a list named lstFields,
                              ' unlike the contact control's ListBox1.
                              Dim list = CType(f.Controls.Find("lstFields", True).Single(), ListBox)
                              list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Key Account")
                              Click(f, "btnOK")
                          End Sub)
        ' Only one modal form appears, because the company control asks for no layout type.
        Assert.Single(seen)
        Dim c = CType(designer.Control, CompanyButtonCheckBox)
        Assert.Equal("Key Account", c.CompanyFieldDescriptor.DisplayName)
        Dim label = designer.Host.Container.Components.OfType(Of Act.UI.Designer.Controls.Label)().Single()
        Assert.Equal("Key Account", label.Text)
        Assert.Same(c.Parent, label.Parent)
        ' The caption sits 20 pixels to the left of the control. For example, with the control at
        ' Left 200 and a label 80 wide, the label's Left is 200 − 80 − 20 = 100.
        Assert.Equal(c.Left - label.Width - 20, label.Left)
    End Sub
End Class
