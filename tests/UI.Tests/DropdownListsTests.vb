' 049 AdvDropdownLists: the extra drop-down buttons of fields with a list, the list each reference
' value gets, the lists setup and the master-database sync option.
Imports System.Xml.Serialization
Imports Fenmelix.AdvDropdownLists
Imports Microsoft.Win32

<Collection("Host")>
Public Class DropdownListsTests
    ''' <summary>
    ''' The folder under the machine-wide application data where the add-on reads each database's
    ''' list files and where the setup saves them.
    ''' </summary>
    Private Shared ReadOnly DataFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Fenmelix", "Advanced Dropdown Lists")
    ''' <summary>
    ''' The per-user registry key of the sync option, which holds one value for each database name.
    ''' </summary>
    Private Const AppKey As String = "Software\Fenmelix\Advanced Dropdown Lists\Application"

    ''' <summary>Writes the list files of a database as the setup saves them, and clears the sync option.
    ''' The add-on keeps its company and group view wrappers for the life of the process: they are
    ''' forgotten, as the next host started here stands for a new process.</summary>
    Private Shared Sub WriteLists(ByVal db As String, ByVal table As String, ByVal l As clsList, ParamArray statics As clsStaticList())
        IO.Directory.CreateDirectory(DataFolder)
        ' Each call writes a file for all three record types, so lists from an earlier test never
        ' survive; only the named table gets the list, and the others get an empty manager.
        For Each t In {"Contact", "Company", "Group"}
            Dim m As New clsListManager
            If t = table AndAlso l IsNot Nothing Then m.Add(l)
            ' Files are named database.table.xml; StreamWriter overwrites any existing file.
            Using w As New IO.StreamWriter(IO.Path.Combine(DataFolder, db & "." & t & ".xml"))
                Call New XmlSerializer(GetType(clsListManager)).Serialize(w, m)
            End Using
        Next
        Using w As New IO.StreamWriter(IO.Path.Combine(DataFolder, db & ".StaticLists.xml"))
            ' Each database has one static lists file; with no lists passed, the ParamArray is an
            ' empty array.
            Call New XmlSerializer(GetType(clsStaticListManager)).Serialize(w, New clsStaticListManager With {.GetLists = statics})
        End Using
        ' Passing False means a missing value does not throw, so the database starts with no
        ' master database set.
        Registry.CurrentUser.CreateSubKey(AppKey).DeleteValue("ActDemo", False)
        Dim plugin = GetType(clsList).Assembly.GetType("Fenmelix.AdvDropdownLists.Plugin")
        ' GetField without binding flags finds only public fields, and a Nothing target works
        ' because these fields are Shared.
        plugin.GetField("cyv").SetValue(Nothing, Nothing)
        plugin.GetField("gv").SetValue(Nothing, Nothing)
    End Sub

    Private Shared Sub Click(ByVal button As Control)
        ' OnClick is protected on Control, so reflection calls it to raise Click without a mouse
        ' or a visible window.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub

    ''' <summary>Clicks a drop-down button and returns the values its window shows; picks one when asked.</summary>
    Private Shared Function ClickAndPick(ByVal button As Control, Optional ByVal pick As String = Nothing) As String()
        Click(button)
        ' Last takes the most recently opened drop-down window, in case an earlier one is still
        ' open.
        Dim dd = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.GetType().Name = "frmDD")
        ' Just under the field's box, as wide.
        Assert.Equal(New Rectangle(button.Parent.PointToScreen(New Point(0, button.Parent.Height)), New Size(button.Parent.Width, dd.Height)), dd.Bounds)
        Dim lst = CType(dd.Controls("lstValues"), ListBox)
        ' The values are read before the window closes or chooses, so they are exactly what it
        ' listed.
        Dim values = lst.Items.Cast(Of String)().ToArray()
        If pick Is Nothing Then
            dd.Close()
        Else
            lst.SelectedItem = pick
            ' Choose is public on the window's type but is reached by reflection because the test
            ' has no reference to that type; it writes the selected value into the field.
            dd.GetType().GetMethod("Choose").Invoke(dd, Nothing)
        End If
        Return values
    End Function

    Private Shared Function Box(ByVal app As Act.UI.ActApplication, ByVal view As String, ByVal column As String) As Control
        ' Single throws if the view shows the column twice or not at all, so each lookup proves
        ' there is exactly one pick list box for the field.
        Return app.DetailViews(view).PanelDetail.Controls.Cast(Of Control)().Single(Function(c) c.GetType().Namespace = "Act.UI.PickList" AndAlso CObj(c).FieldDescriptor.ColumnName = column)
    End Function

    <Fact>
    Public Sub ContactFieldButtonShowsTheListOfTheReferenceValueOrTheDefaultAndWritesTheChoice()
        ' The reference value Customer maps to the Buyers list; any other value falls back to the
        ' default list All.
        WriteLists("ActDemo", "Contact", New clsList With {.TargetField = "TBL_CONTACT.JOBTITLE", .ReferenceField = "TBL_CONTACT.ID_STATUS", .DefaultList = "All", .IsActivated = True, .Associations = {New clsAssoc("Customer", "Buyers")}},
                   New clsStaticList("Buyers", "Purchaser;Buyer"), New clsStaticList("All", "CEO"))
        Using f As New HostFixture()
            f.App.Show()
            Dim contact = f.App.ApplicationState.CurrentContact
            Dim status = f.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.ID_STATUS")
            Dim title = Box(f.App, "Contact", "JOBTITLE")
            Dim button = title.Controls(0).Controls("ExpoADL")
            ' The reference value is set both in the box's text and in the record, so the list
            ' follows from it either way.
            CObj(Box(f.App, "Contact", "ID_STATUS")).Textbox.Text = "customer"
            status.SetValue(contact, "customer")
            ' The lower-case "customer" still finds the Customer association, and the list
            ' "Purchaser;Buyer" comes back sorted as Buyer, Purchaser.
            Assert.Equal({"Buyer", "Purchaser"}, ClickAndPick(button, "Buyer"))
            Assert.Equal("Buyer", title.Controls(0).Text)
            ' The host's file save command writes the chosen value into the record, as the next
            ' line checks.
            f.App.RunCommand("act-ui://com.act/application/menu/file/save")
            Assert.Equal("Buyer", f.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.JOBTITLE").GetValue(contact))
            ' The value typed in the reference field decides, before it is saved.
            CObj(Box(f.App, "Contact", "ID_STATUS")).Textbox.Text = "Vendor"
            ' "Vendor" has no association, so the default list All applies and only CEO is shown.
            Assert.Equal({"CEO"}, ClickAndPick(button))
        End Using
    End Sub

    <Fact>
    Public Sub AListWhoseTargetFieldIsGoneLeavesTheNextListItsButton()
        WriteLists("ActDemo", "Contact", Nothing, New clsStaticList("All", "CEO"))
        ' Replaces the empty contact file that WriteLists just wrote with two lists; the first one
        ' targets a field the database does not have.
        Using w As New IO.StreamWriter(IO.Path.Combine(DataFolder, "ActDemo.Contact.xml"))
            Call New XmlSerializer(GetType(clsListManager)).Serialize(w, New clsListManager With {.GetLists = {
                New clsList With {.TargetField = "TBL_CONTACT.GONE", .ReferenceField = "TBL_CONTACT.ID_STATUS", .DefaultList = "All", .IsActivated = True},
                New clsList With {.TargetField = "TBL_CONTACT.JOBTITLE", .ReferenceField = "TBL_CONTACT.ID_STATUS", .DefaultList = "All", .IsActivated = True}}})
        End Using
        Using f As New HostFixture()
            f.App.Show()
            ' The second list still gets its button, so the failure on the first one does not end
            ' the setup of the others.
            Assert.NotNull(Box(f.App, "Contact", "JOBTITLE").Controls(0).Controls("ExpoADL"))
        End Using
    End Sub

    <Fact>
    Public Sub CompanyAndGroupFieldsWithAListGetTheirButton()
        WriteLists("ActDemo", "Company", New clsList With {.TargetField = "TBL_COMPANY.INDUSTRY", .ReferenceField = "TBL_COMPANY.NAME", .DefaultList = "Industries", .IsActivated = True},
                   New clsStaticList("Industries", "Retail;Farming"))
        Using f As New HostFixture()
            f.App.ShowDetailView("Company")
            Dim button = Box(f.App, "Company", "INDUSTRY").Controls(0).Controls("ExpoADL")
            ' Values are sorted here too: "Retail;Farming" shows as Farming, Retail.
            Assert.Equal({"Farming", "Retail"}, ClickAndPick(button))
            ' Shown, hidden by a second click, shown again: the hidden list is let go, not left open.
            Click(button) : Click(button) : Click(button)
            Dim open = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "frmDD").ToArray()
            Assert.Single(open)
            ' Closed so the window does not stay open into later tests.
            open(0).Close()
        End Using
        ' WriteLists also resets the add-on's static fields, so the second host starts with
        ' nothing left from the company run.
        WriteLists("ActDemo", "Group", New clsList With {.TargetField = "TBL_GROUP.NAME", .ReferenceField = "TBL_GROUP.CREATED", .DefaultList = "Names", .IsActivated = True},
                   New clsStaticList("Names", "Team"))
        Using f As New HostFixture()
            ' Shown, so that the field's own drop-down button, which the add-on shows, reads as visible.
            f.App.Show()
            f.App.ShowDetailView("Group")
            ' On the group view the button is taken by position, as the second child of the box's
            ' first control, and not by the ExpoADL name.
            Dim button = Box(f.App, "Group", "NAME").Controls(0).Controls(1)
            Assert.True(button.Visible)
            Assert.Equal({"Team"}, ClickAndPick(button))
        End Using
    End Sub

    <Fact>
    Public Sub ListNamesFollowTheReferenceValuesIgnoringCase()
        ' Two reference values may share a list name.
        Dim l As New clsList With {.Associations = {New clsAssoc("North", "L1"), New clsAssoc("South", "L2"), New clsAssoc("East", "L1")}}
        Assert.Equal({"L1"}, l.GetListNames("north"))
        ' Semicolon-separated values give one name per value, in input order, with duplicates
        ' kept.
        Assert.Equal({"L2", "L1", "L1"}, l.GetListNames("South;North;East"))
        ' An unmatched value returns Nothing, not an empty array.
        Assert.Null(l.GetListNames("West"))
        ' Values are not trimmed, so a leading space leaves the value unmatched.
        Assert.Null(l.GetListNames(" South"))
    End Sub

    ''' <summary>Runs a Tools command whose dialog the action fills and closes.</summary>
    Private Shared Sub RunDialog(ByVal app As Act.UI.ActApplication, ByVal urn As String, ByVal formName As String, ByVal fill As Action(Of Form))
        ' RunCommand does not return while the modal dialog is up; a Windows Forms timer ticks on
        ' the UI thread's message loop, which the dialog keeps running, so the tick can find and
        ' fill it.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = formName)
                                       If dialog Is Nothing Then Return
                                       ' Stopped before fill runs, so that messages handled while
                                       ' the dialog closes cannot start a second fill.
                                       timer.Stop()
                                       fill(dialog)
                                   End Sub
            timer.Start()
            Assert.True(app.RunCommand(urn))
        End Using
    End Sub

    <Fact>
    Public Sub SetupDefinesAndSavesListsAndSyncOptionUsesTheMasterDatabaseLists()
        WriteLists("ActDemo", "Contact", Nothing)
        ' Only the second database's lists name the email field, so a button on that field later
        ' shows that its lists were used.
        WriteLists("Master", "Contact", New clsList With {.TargetField = "TBL_CONTACT.EMAIL", .ReferenceField = "TBL_CONTACT.ID_STATUS", .DefaultList = "Mails", .IsActivated = True}, New clsStaticList("Mails", "a@b.c"))
        Using f As New HostFixture()
            Const urn = "act-ui://com.act/application/menu/tools/AdvancedDropdownLists"
            RunDialog(f.App, urn, "frmSetup", Sub(d)
                                                  ' These indexes select entries by position, so they
                                                  ' depend on the order in which the setup fills its
                                                  ' combo boxes.
                                                  CType(d.Controls("cboTarget"), ComboBox).SelectedIndex = 4
                                                  CType(d.Controls("cboReference"), ComboBox).SelectedIndex = 8
                                                  CType(d.Controls("gridAssoc"), DataGridView).Rows.Add("Customer", "Titles")
                                                  CType(d.Controls("btnSaveList"), Button).PerformClick()
                                                  CType(d.Controls("gridStatic"), DataGridView).Rows.Add("Titles", "CEO;CFO")
                                                  ' The list is saved with its own button before the
                                                  ' static list row is added; OK then writes both
                                                  ' files, which the lines below read back.
                                                  CType(d.Controls("btnOK"), Button).PerformClick()
                                              End Sub)
            Dim saved As clsListManager
            Using r As New IO.StreamReader(IO.Path.Combine(DataFolder, "ActDemo.Contact.xml"))
                saved = CType(New XmlSerializer(GetType(clsListManager)).Deserialize(r), clsListManager)
            End Using
            Dim l = saved.GetList("TBL_CONTACT.JOBTITLE")
            Assert.Equal("TBL_CONTACT.ID_STATUS", l.ReferenceField)
            Assert.Equal({"Titles"}, l.GetListNames("Customer"))
            ' The static list is checked as raw text in its file, which holds the values as one
            ' semicolon-separated string.
            Assert.Contains("CEO;CFO", IO.File.ReadAllText(IO.Path.Combine(DataFolder, "ActDemo.StaticLists.xml")))
            RunDialog(f.App, urn & "/sync", "frmSyncOptions", Sub(d)
                                                                 ' Find with True searches nested controls, since
                                                                 ' these fields sit inside containers.
                                                                 d.Controls.Find("txtMasterDB", True)(0).Text = "Master.pad"
                                                                 CType(d.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                             End Sub)
            ' The option is stored without the file extension: "Master.pad" becomes "Master".
            Assert.Equal("Master", Registry.CurrentUser.OpenSubKey(AppKey).GetValue("ActDemo"))
            f.App.ShowDetailView("Contact")
            ' A button on the email field shows that the contact view now uses the master
            ' database's lists.
            Assert.NotNull(Box(f.App, "Contact", "EMAIL").Controls(0).Controls("ExpoADL"))
        End Using
        ' The option is removed so later tests start without a master database.
        Registry.CurrentUser.CreateSubKey(AppKey).DeleteValue("ActDemo", False)
    End Sub
End Class
