' 136 ACTCommandButton: a button that runs a command of the host's menus, chosen in the designer.
Imports ActHost
Imports Act.UI.Core

''' <summary>
''' Tests the button that runs a menu command chosen in the designer. It reaches the launched
''' control only through its type name and late binding. A click runs the stored command unless the
''' trial is over, and the designer's command picker lists the menu's categories and the commands of
''' the chosen one. Company commands under the groups menu are filed under Companies, and the picker
''' still opens when the menus hold non-button items or the menu bar is renamed. Menu items and
''' names that a test adds or changes are put back in Finally blocks.
''' </summary>
<Collection("Host")>
Public Class ACTCommandButtonTests
    Implements IClassFixture(Of ButtonsFixture)

    Private Const RecordHistory As String = "act-ui://com.act/application/menu/contacts/recordhistory"
    ''' <summary>
    ''' The host is shared by every test in the class, so the constructor's setup runs again before
    ''' each test.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ButtonsFixture)
        Fixture = launched.Host
        Fixture.App.Show()
        Fixture.App.ShowDetailView("Contact")
        ' Each test starts with TrialUsed(Nothing), the state in which a click still reaches its
        ' command.
        TrialUsed(Nothing)
    End Sub

    Private ReadOnly Property Command As Control
        Get
            ' The control's type is referenced only as text here, so its members are reached
            ' late-bound through CObj.
            Return Fixture.LayoutControl("Fenmelix.GeneralPack.ACTCommandButton.Component.ACTCommandButton")
        End Get
    End Property

    <Fact>
    Public Sub ClickRunsTheChosenCommandUnlessTheTrialIsOver()
        ' Late binding sets the stored command address; the click then opens that command's
        ' record-history dialog.
        CObj(Command).ACTCommand = RecordHistory
        Assert.Equal({"NuRecordHistoryDialog"}, Shown(Sub() Click(Command.Controls.OfType(Of Button)().Single())))
        Try
            TrialUsed(22)
            ' With 22 used days, the click shows the trial form and does not run the command.
            Assert.Equal({"FormTrial"}, Shown(Sub() Click(Command.Controls.OfType(Of Button)().Single())))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    ''' <summary>Runs the verb and answers the picker with the category and command; the categories
    ''' and commands it offered.</summary>
    Private Function Picked(ByVal designer As LayoutDesigner, ByVal category As String, ByVal command As String) As String
        ' Returns the picker's category list and, after the category choice, its command list in
        ' the form "categories|commands", each joined by commas.
        Dim offered As String = Nothing
        Shown(Sub() designer.RunVerb("Select ACT! Command"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmSelect", Sub(f)
                              Dim categories = Find(Of ComboBox)(f, "cboCategories")
                              categories.SelectedItem = category
                              Dim commands = Find(Of ListBox)(f, "lstCommands")
                              ' The command list is read after the category is selected, so it
                              ' holds only that category's commands.
                              offered = String.Join(",", categories.Items.Cast(Of String)()) & "|" & String.Join(",", commands.Items.Cast(Of Object)().Select(Function(i) CObj(i).DisplayName))
                              ' FirstOrDefault leaves nothing selected if the command is not
                              ' offered, and the asserts on the stored command then show it.
                              commands.SelectedItem = commands.Items.Cast(Of Object)().FirstOrDefault(Function(i) CObj(i).DisplayName = command)
                              Find(Of Button)(f, "btnOK").PerformClick()
                          End Sub}})
        Return offered
    End Function

    <Fact>
    Public Sub SelectCommandVerbOffersTheMenusCommandsAndStoresTheChosenOne()
        Dim designer = New LayoutDesigner(Command.GetType())
        Dim offered = Picked(designer, "Contacts", "Record History...")
        ' The categories follow the menus in order and end with Custom Commands. The Contacts
        ' category lists four commands.
        Assert.Equal("File,Edit,View,Lookup,Contacts,Groups,Companies,Schedule,Write,Reports,Tools,Help,Custom Commands|Record History...,New Contact,New Opportunity,Relate Contact...", offered)
        Assert.Equal({RecordHistory, "Contacts", "Record History..."}, {CObj(designer.Control).ACTCommand, CObj(designer.Control).ACTCommandCategory, CObj(designer.Control).ACTCommandDisplayName})
        designer.Surface.Dispose()
    End Sub

    <Fact>
    Public Sub CompanyCommandsOfTheGroupsMenuAreListedUnderCompanies()
        Dim groups = Fixture.App.Explorer.CommandBarCollection("Connected Menus").ControlCollection("act-ui://com.act/application/menu/groups")
        Dim company As New CommandBarButton("Add Company to Group", "", Nothing, "act-ui://com.act/application/menu/groups/company/add", Nothing)
        ' A company command is added under the groups menu and is expected to be listed under
        ' Companies, while New Group stays under Groups.
        groups.AddSubItem(company)
        Dim designer = New LayoutDesigner(Command.GetType())
        Try
            Assert.EndsWith("|Add Company to Group", Picked(designer, "Companies", "Add Company to Group"))
            Assert.EndsWith("|New Group", Picked(designer, "Groups", "New Group"))
            Assert.Equal("act-ui://com.act/application/menu/groups/newgroup", CObj(designer.Control).ACTCommand)
        Finally
            ' The added button is removed again so the shared menus are left as they were found.
            groups.RemoveSubItem(company)
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ThePickerOpensWithAMenuItemNotAButtonOrWithoutTheMenuBar()
        ' A label item in the Contacts category must not appear among the offered commands; the
        ' list asserted below matches the one seen without it.
        Dim label As New DevComponents.DotNetBar.LabelItem("act-ui://com.act/application/menu/contacts/label", "Label") With {.Category = "Contacts"}
        Fixture.App.MenuToolbarManager.Items.Add(label)
        Dim menuBar = Fixture.App.Controls("barTopDockSite")
        Dim designer = New LayoutDesigner(Command.GetType())
        Try
            Assert.EndsWith("|Record History...,New Contact,New Opportunity,Relate Contact...", Picked(designer, "Contacts", "Record History..."))
            menuBar.Name = "elsewhere"
            ' With the menu bar under another name, the picker is still the one form shown.
            Assert.Equal({"frmSelect"}, Shown(Sub() designer.RunVerb("Select ACT! Command")))
        Finally
            menuBar.Name = "barTopDockSite"
            Fixture.App.MenuToolbarManager.Items.Remove(label)
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheTooltipIsTypedTextNotTheCommandPicker()
        Dim designer = New LayoutDesigner(Command.GetType())
        Try
            Dim properties = ComponentModel.TypeDescriptor.GetProperties(designer.Control)
            ' Only ACTCommand opens the command picker editor; the tooltip text is edited as plain
            ' text.
            Assert.IsType(Of Fenmelix.GeneralPack.ACTCommandButton.ACTCommandEditor)(properties("ACTCommand").GetEditor(GetType(Drawing.Design.UITypeEditor)))
            Assert.IsNotType(Of Fenmelix.GeneralPack.ACTCommandButton.ACTCommandEditor)(properties("TooltipText").GetEditor(GetType(Drawing.Design.UITypeEditor)))
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub
End Class
