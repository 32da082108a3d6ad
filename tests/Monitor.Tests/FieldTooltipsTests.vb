' 047 FieldTooltips: field labels of the detail layouts that show a tooltip, chosen in its admin window.
Imports Act.UI
Imports Fenmelix.FieldTooltips

<Collection("Monitor")>
Public Class FieldTooltipsTests
    ''' <summary>
    ''' The same URN is looked for among the Tools menu's items in a later test.
    ''' </summary>
    Private Const Command As String = "act-ui://com.act/application/menu/tools/FieldTooltips"
    Private ReadOnly App As ActApplication
    Private ReadOnly Fixture As MonitorHost

    Public Sub New(ByVal fixture As MonitorHost)
        Me.Fixture = fixture
        App = fixture.App
        ' TooltipLabel searches the Contact view's detail panel, so that view must be shown.
        App.ShowDetailView("Contact")
        Pump(100)
    End Sub

    ''' <summary>Runs the Tools command past the trial dialog; the admin window is answered by an action.</summary>
    Private Sub RunAdmin(ByVal admin As Action(Of Form))
        ' The command must report success; each form that opens is routed by its type name, and
        ' forms with other names are left alone.
        WithDialogs(Sub() Assert.True(App.RunCommand(Command)),
                    Sub(f)
                        Select Case f.GetType().Name
                            Case "FormTrial" : Find(Of Button)(f, "btnTry").PerformClick()
                            Case "frmMain" : admin(f)
                        End Select
                    End Sub)
    End Sub

    ''' <summary>Ticks (or unticks) labels in the admin window and confirms; returns the labels it listed.</summary>
    Private Function SetTooltips(ByVal tick As Boolean, ByVal ParamArray labels As String()) As List(Of String)
        ' Filled inside the dialog callback, so it stays Nothing if the admin window never
        ' appears.
        Dim listed As List(Of String) = Nothing
        RunAdmin(Sub(f)
                     Dim list = Find(Of CheckedListBox)(f, "chkLabelList")
                     ' Text is read late-bound from each item; the list keeps the box's order, so
                     ' IndexOf gives the item index.
                     listed = list.Items.Cast(Of Object)().Select(Function(i) CStr(i.Text)).ToList()
                     For Each l In labels
                         ' A label missing from the list gives index -1, which SetItemChecked
                         ' rejects with an exception.
                         list.SetItemChecked(listed.IndexOf(l), tick)
                     Next
                     Find(Of Button)(f, "btnOK").PerformClick()
                 End Sub)
        Return listed
    End Function

    Private Function TooltipLabel(ByVal text As String) As clsLabelWithTT
        ' Hidden labels are skipped, and Nothing comes back when no visible label has the text.
        Return App.DetailViews("Contact").PanelDetail.Controls.OfType(Of clsLabelWithTT)().LastOrDefault(Function(l) l.Text = text AndAlso l.Visible)
    End Function

    <Fact>
    Public Sub ToolsCommandListsTheLayoutLabelsAndTickedOnesShowTheirTooltipOnHover()
        ' Only Title is ticked, yet other layout labels must be listed, so the list holds unticked
        ' labels too.
        Dim listed = SetTooltips(True, "Title")
        Assert.Contains("First Name", listed)
        Assert.Contains("Links", listed)
        Dim label = TooltipLabel("Title")
        Assert.NotNull(label.Image)
        ' OnMouseHover is not public, so it is reached through reflection.
        label.GetType().GetMethod("OnMouseHover", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(label, {EventArgs.Empty})
        ' The ToolTip is a non-public static property of LayoutScan; since no text was entered,
        ' hovering must show FieldTooltip.cEmpty.
        Dim tip = CType(GetType(LayoutScan).GetProperty("ToolTip1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), ToolTip)
        Assert.Equal(FieldTooltip.cEmpty, tip.GetToolTip(label))
        ' Loading the preferences file again proves the tick was saved, not just shown.
        Assert.Equal("Title", FieldTooltipManager.Load(Plugin.CurrentDBPrefs(0)).GetTooltip("Title").Name)
    End Sub

    <Fact>
    Public Sub UntickingALabelRemovesItsTooltip()
        SetTooltips(True, "Web Site")
        Assert.NotNull(TooltipLabel("Web Site"))
        SetTooltips(False, "Web Site")
        ' TooltipLabel ignores hidden labels, so a label that is only hidden also passes this
        ' check.
        Assert.Null(TooltipLabel("Web Site"))
        Assert.Null(FieldTooltipManager.Load(Plugin.CurrentDBPrefs(0)).GetTooltip("Web Site"))
    End Sub

    <Fact>
    Public Sub ViewLoadsKeepOneToolsItemAndOneLabelPerTooltip()
        SetTooltips(True, "Title")
        ' Loading the same view again must not add a second Tools item or a second Title label.
        App.ShowDetailView("Contact")
        Pump(100)
        Dim tools = App.Explorer.CommandBarCollection("Connected Menus").ControlCollection("act-ui://com.act/application/menu/tools")
        Assert.Single(tools.SubItems.Where(Function(c) c.Urn = Command))
        Assert.Single(App.DetailViews("Contact").PanelDetail.Controls.OfType(Of clsLabelWithTT)().Where(Function(l) l.Text = "Title"))
    End Sub

    <Fact>
    Public Sub AnUnreadableTooltipFileIsNotReadAsAnEmptyOne()
        Dim file = IO.Path.GetTempFileName()
        ' The XML is cut off, so Load must throw rather than return an empty manager.
        IO.File.WriteAllText(file, "<TooltipManager><Tooltips>")
        Try
            Assert.ThrowsAny(Of Exception)(Function() FieldTooltipManager.Load(file))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub ClickingATooltipLabelEditsItsText()
        SetTooltips(True, "E-mail")
        Dim label = TooltipLabel("E-mail")
        label.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(label, {EventArgs.Empty})
        ' Single fails if the click opened no editor or more than one.
        Dim editor = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.GetType().Name = "frmTT")
        Assert.Equal("E-mail", editor.Text)
        Find(Of TextBox)(editor, "txtTooltip").Text = "Work address"
        ' Only closing the editor, with no OK click, must store the text on both the label and the
        ' saved file.
        editor.Close()
        Assert.Equal("Work address", label.Tooltip)
        Assert.Equal("Work address", FieldTooltipManager.Load(Plugin.CurrentDBPrefs(0)).GetTooltip("E-mail").Text)
    End Sub

    <Fact>
    Public Sub AdminWindowIsRefusedToOthersThanAdministratorsWhileRestricted()
        Dim seen As New List(Of String)
        ' Logs on as another user with a password.
        Fixture.LogOnAgain(user:="Allison Mikola", password:="secret")
        Try
            WithDialogs(Sub() App.RunCommand(Command),
                        Sub(f)
                            seen.Add(f.GetType().Name)
                            Select Case f.GetType().Name
                                Case "FormTrial" : Find(Of Button)(f, "btnTry").PerformClick()
                                Case "frmMain" : Find(Of Button)(f, "btnCancel").PerformClick()
                                ' Any other form, such as a refusal message, is closed so the
                                ' command can return.
                                Case Else : f.Close()
                            End Select
                        End Sub)
        Finally
            ' Returns to the launcher's user even when the command throws.
            Fixture.LogOnAgain()
        End Try
        Assert.DoesNotContain("frmMain", seen)
        ' Some form other than the trial dialog must have appeared in place of the admin window.
        Assert.Contains(seen, Function(n) n <> "FormTrial")
    End Sub

    <Fact>
    Public Sub PreferencesAreSavedAtLogoffAndReadBackAtLogon()
        Dim companyFile = IO.Path.Combine(IO.Path.GetTempPath(), "FieldTooltipsCompany.xml")
        ' The admin callback may run more than once, so the flag limits the preferences edits to
        ' the first call, while every call cancels the admin window.
        Dim shown = False
        RunAdmin(Sub(f)
                     If Not shown Then
                         shown = True
                         Dim list = Find(Of CheckedListBox)(f, "chkLabelList")
                         list.SetItemChecked(list.Items.Cast(Of Object)().ToList().FindIndex(Function(i) i.Text = "First Name"), True)
                         ' Flattens the admin window's top menus into their items and clicks the
                         ' only one titled "Preferences...".
                         WithDialogs(Sub() f.Menu.MenuItems.Cast(Of MenuItem)().SelectMany(Function(m) m.MenuItems.Cast(Of MenuItem)()).Single(Function(m) m.Text = "Preferences...").PerformClick(),
                                     Sub(p)
                                         ' Other dialogs opened by the click are left as they are.
                                         If p.GetType().Name <> "frmPreferences" Then Return
                                         Find(Of TextBox)(p, "txtCompanyLocation").Text = companyFile
                                         Find(Of CheckBox)(p, "chkIcon").Checked = False
                                         Find(Of CheckBox)(p, "chkAdmin").Checked = False
                                         Dim labels = Find(Of ComboBox)(p, "cboLabels")
                                         ' Only items that are controls titled "First Name" match;
                                         ' if none matches, FindIndex gives -1, which clears the
                                         ' selection.
                                         labels.SelectedIndex = labels.Items.Cast(Of Object)().ToList().FindIndex(Function(i) TypeOf i Is Control AndAlso i.Text = "First Name")
                                         Find(Of Button)(p, "btnOK").PerformClick()
                                     End Sub)
                     End If
                     ' The admin window is cancelled, so the values asserted later must come from
                     ' the Preferences dialog's OK.
                     Find(Of Button)(f, "btnCancel").PerformClick()
                 End Sub)
        Try
            ' Preferences are saved at logoff and read at logon, so a full logoff and logon is
            ' needed before they can be checked.
            Fixture.LogOnAgain()
            Dim prefs = Plugin.Preferences
            Assert.False(prefs.UseIcon)
            Assert.False(prefs.RestrictedToAdmin)
            Assert.Equal("First Name", prefs.ReferenceLabel)
            ' The company data location is kept per database, keyed by the database name.
            Assert.Equal(companyFile, prefs.GetCurrentDBSpecificPrefs(Plugin.sDBName).CompanyDataFileLocation)
        Finally
            ' Deletes the preferences file between logoff and logon, so the next logon starts
            ' without the saved values.
            Fixture.LogOnAgain(Sub() IO.File.Delete(Plugin.PrefLocation))
        End Try
    End Sub
End Class
