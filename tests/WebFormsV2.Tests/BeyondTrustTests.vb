' 013's BeyondTrust add-on on the web-forms service's stand-in and the BeyondTrust site's
' (stubs/BeyondTrust): its settings window behind the add-on subscription "B" (saved once paid,
' refused without one), its survey job in the server check (exit surveys imported into the
' opportunities of their support sessions once the add-on is paid; sessions without a survey marked
' abandoned after 48 hours), and the wizard editing a form whose fields are stored without their
' table's name (found, and a field's read-only choice saved).
Imports BeyondTrust
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' Same xUnit collection as the other classes, so these tests don't run in parallel with them.
''' </summary>
<Collection("WebFormsV2")>
Public Class BeyondTrustTests
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' Shorthand for the running application's framework, used for opportunity fields and values.
    ''' </summary>
    Private Shared ReadOnly Property Framework As Act.Framework.ActFramework
        Get
            Return Act.UI.ActApplication.Instance.ActFramework
        End Get
    End Property

    ''' <summary>The opportunity fields the add-on reads and writes, which the demo database lacks,
    ''' added as a user adds fields to the opportunities.</summary>
    Private Shared Sub AddOpportunityFields()
        ' Each tuple holds a display name, a column name and a data type: two text fields for the
        ' session and the representative, a date field, and yes/no fields for Imported and
        ' Abandoned.
        For Each f In {("BT Session ID", "BT_SESSIONID", Act.Framework.Database.FieldDataType.Character), ("BT Session Date", "BT_SESSIONDATE", Act.Framework.Database.FieldDataType.DateTime),
                       ("BT Imported", "BT_IMPORTED", Act.Framework.Database.FieldDataType.YesNo), ("BT Abandoned", "BT_ABANDONED", Act.Framework.Database.FieldDataType.YesNo),
                       ("BT Representative", "BT_REPRESENTATIVE", Act.Framework.Database.FieldDataType.Character), ("BT Resolved", "BT_RESOLVED", Act.Framework.Database.FieldDataType.Character)}
            ' A field is added only when missing. SupportForm calls this in every test, and a
            ' second save of the same column is avoided.
            If Framework.GetFieldDescriptor("TBL_OPPORTUNITY." & f.Item2) Is Nothing Then
                Framework.Fields.Save(New Act.Framework.Database.FieldDescriptor(f.Item1, f.Item2, New Act.Framework.Database.Table("TBL_OPPORTUNITY"), f.Item3))
            End If
        Next
    End Sub

    ''' <summary>An opportunity form whose page takes the support session's ID and date.</summary>
    Private Function SupportForm(ByVal user As CustomerUser, ByVal name As String) As AutoFormV2
        ' The fields must exist before the form refers to them.
        AddOpportunityFields()
        ' The session date is typed as a Date field; the session ID and the opportunity name use
        ' the default type.
        Return Host.NewForm(user, name, {WebFormsV2Host.Field("TBL_OPPORTUNITY.NAME", "Opportunity Name"), WebFormsV2Host.Field("TBL_OPPORTUNITY.BT_SESSIONID", "BT Session ID"),
                                         WebFormsV2Host.Field("TBL_OPPORTUNITY.BT_SESSIONDATE", "BT Session Date", TypeOfField.Date)}, 4)
    End Function

    ''' <summary>An opportunity of a support session, not yet imported nor abandoned.</summary>
    Private Shared Function Opportunity(ByVal sessionID As String, ByVal sessionDate As Date) As Act.Framework.Opportunities.Opportunity
        Dim opp = Framework.Opportunities.CreateOpportunity()
        ' CObj on the first value makes the tuple's second element Object. That lets one array
        ' hold strings, a date and booleans, each set through its column's descriptor.
        For Each v In {("NAME", CObj("Support " & sessionID)), ("BT_SESSIONID", sessionID), ("BT_SESSIONDATE", sessionDate), ("BT_IMPORTED", False), ("BT_ABANDONED", False)}
            Framework.GetFieldDescriptor("TBL_OPPORTUNITY." & v.Item1).SetValue(opp, v.Item2)
        Next
        ' Update stores the opportunity so the server check can find it by its session ID.
        opp.Update()
        Return opp
    End Function

    Private Shared Function Value(ByVal opp As Act.Framework.Opportunities.Opportunity, ByVal column As String) As String
        ' CStr turns a yes/no value into "True" or "False", which the tests compare against.
        Return CStr(Framework.GetFieldDescriptor("TBL_OPPORTUNITY." & column).GetValue(opp))
    End Function

    ''' <summary>The form's settings pointing at the site, as the settings window saves them.</summary>
    Private Sub Settings(ByVal user As CustomerUser, ByVal form As AutoFormV2, ByVal site As BeyondTrustServer)
        ' Registers the client ID and secret on the stub site so the add-on's sign-in with these
        ' settings is accepted.
        site.Site.ApiAccounts("client") = "secret"
        ' The settings are saved on the service directly instead of through the window. Session
        ' fields use display names while the Import fields use table-qualified columns. The survey
        ' answer list is comma-separated: BT_RESOLVED, then four empty slots.
        Host.Client.AddBeyondTrustSettings(form.ID, user.APIKey, New BeyondTrustSettings With {.Enabled = True, .ClientId = "client", .ClientSecret = "secret", .CustomUrl = site.Host, .TeamId = "7",
            .SessionIdField = "BT Session ID", .SessionDateField = "BT Session Date", .ImportSessionIdField = "TBL_OPPORTUNITY.BT_SESSIONID", .ImportSessionDateField = "TBL_OPPORTUNITY.BT_SESSIONDATE",
            .ImportRepresentativeField = "TBL_OPPORTUNITY.BT_REPRESENTATIVE", .ImportRepImportedField = "TBL_OPPORTUNITY.BT_IMPORTED", .ImportAbandonedField = "TBL_OPPORTUNITY.BT_ABANDONED",
            .ImportRepSurveyConcatenatedFieldNames = "TBL_OPPORTUNITY.BT_RESOLVED,,,,"})
    End Sub

    Private Shared Sub Choose(ByVal f As Form, ByVal box As String, ByVal text As String)
        Dim c = WebFormsV2Host.Find(Of ComboBox)(f, box)
        ' Selects the item whose displayed text matches. First throws if there is none, which
        ' fails the test; text "" picks an item shown blank.
        c.SelectedItem = c.Items.Cast(Of Object)().First(Function(x) c.GetItemText(x) = text)
    End Sub

    <Fact>
    Public Sub SettingsAreSavedOnceTheAddonIsPaid()
        Dim user = Host.Account()
        ' The "B" add-on is made paid until a year from today before the settings window is
        ' opened.
        Host.Service.MakeAddonPaid(user.CustomerID, "B", Now.Date.AddYears(1))
        Dim form = SupportForm(user, "Support V2")
        Dim opened = Host.Main(Sub(f)
                                   ' The form is selected first so the settings window applies to
                                   ' it.
                                   WebFormsV2Host.SelectForm(f, "Support V2")
                                   WebFormsV2Host.Menu(f, "mnuBeyondTrustSettings")
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmBeyondTrust", Function(f)
                                   WebFormsV2Host.Find(Of TextBox)(f, "txtClientId").Text = "client"
                                   WebFormsV2Host.Find(Of TextBox)(f, "txtSecretKey").Text = "secret"
                                   WebFormsV2Host.Find(Of TextBox)(f, "txtCustomUrl").Text = "https://support.example.com"
                                   WebFormsV2Host.Find(Of TextBox)(f, "txtTeamId").Text = "7"
                                   Choose(f, "cboFieldSessionId", "BT Session ID")
                                   Choose(f, "cboFieldSessionDate", "BT Session Date")
                                   Choose(f, "cboImportRepRepresentativeField", "BT Representative")
                                   ' A representative field without its Imported field is refused first.
                                   Choose(f, "cboImportRepImportedField", "")
                                   Choose(f, "cboImportRepAbandonedField", "BT Abandoned")
                                   ' This first OK is refused with the "Imported" message, and the
                                   ' window stays open for the correction.
                                   WebFormsV2Host.Find(Of Button)(f, "btnOK").PerformClick()
                                   Choose(f, "cboImportRepImportedField", "BT Imported")
                                   Choose(f, "cboRepSurveyAnswerField1", "BT Resolved")
                                   ' The second OK saves and closes the window.
                                   WebFormsV2Host.Find(Of Button)(f, "btnOK").PerformClick()
                                   Return True
                               End Function}})
        ' The refusal comes first, then the success message, then the settings window and the main
        ' window.
        Assert.Equal({"MessageBoxForm|You need to select an 'Imported' field!", "MessageBoxForm|Your BeyondTrust settings have been added successfully to AutomaticWebForms.com.", "frmBeyondTrust", "frmMain"}, opened)
        Dim saved = Host.Client.GetBeyondTrustSettings(form.ID, user.APIKey)
        Assert.Equal("support.example.com", saved.CustomUrl)
        ' The combos were chosen by display name, yet the service holds table-qualified columns
        ' for each of them.
        Assert.Equal({"TBL_OPPORTUNITY.BT_SESSIONID", "TBL_OPPORTUNITY.BT_SESSIONDATE", "TBL_OPPORTUNITY.BT_REPRESENTATIVE", "TBL_OPPORTUNITY.BT_IMPORTED", "TBL_OPPORTUNITY.BT_ABANDONED"},
                     {saved.ImportSessionIdField, saved.ImportSessionDateField, saved.ImportRepresentativeField, saved.ImportRepImportedField, saved.ImportAbandonedField})
        ' Only the first answer slot was chosen, so the remaining four stay empty.
        Assert.Equal("TBL_OPPORTUNITY.BT_RESOLVED,,,,", saved.ImportRepSurveyConcatenatedFieldNames)
    End Sub

    <Fact>
    Public Sub SettingsAreRefusedWithoutAnAddonSubscription()
        Host.Account()
        Dim asked As String = Nothing
        ' The question offers the add-on's page; answered No, nothing opens.
        Dim opened = Host.Main(Sub(f) WebFormsV2Host.Menu(f, "mnuBeyondTrustSettings"), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"MessageBoxForm", Function(m)
                                   ' The message box's text is held in a non-public field, so it
                                   ' is read by reflection.
                                   asked = CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                                   ' Answering No and returning False, unlike the other handlers,
                                   ' declines the add-on's page.
                                   m.DialogResult = DialogResult.No
                                   Return False
                               End Function}})
        ' The declined question is not among the windows listed; only the main window is.
        Assert.Equal({"frmMain"}, opened)
        ' StartsWith is used because the question continues past this sentence.
        Assert.StartsWith("To use this option, you need to subscription to the BeyondTrust Add-on service.", asked)
    End Sub

    <Fact>
    Public Sub SurveyJobImportsExitSurveysIntoOpportunitiesOnceTheAddonIsPaid()
        ' The account is paid, but its "B" add-on is not yet.
        Dim user = Host.Paid(Host.Account())
        Dim form = SupportForm(user, "Surveys V2")
        Using site = BeyondTrustServer.Start()
            Settings(user, form, site)
            ' A random key keeps this session from matching sessions or opportunities left by
            ' earlier tests.
            Dim key = Guid.NewGuid().ToString("N")
            ' The session started 30 minutes ago and lasted 25 minutes, on team "7", which matches
            ' the TeamId in the settings.
            Dim session = site.Site.AddSession(key, Now.AddMinutes(-30), TimeSpan.FromMinutes(25), "7", "ann", "bob")
            session.Survey = New ExitSurvey With {.SubmittedBy = "ann", .RepResolved = 1}
            session.Survey.Answers.Add(New KeyValuePair(Of String, String)("Was your issue resolved?", "Yes"))
            ' The opportunity carries the session's key and date, which is how the job links a
            ' survey to it.
            Dim opp = Opportunity(key, Now.AddMinutes(-30))
            Host.CheckServer()
            ' Without the add-on the survey job leaves the opportunity unimported.
            Assert.Equal("False", Value(opp, "BT_IMPORTED"))
            Host.Service.MakeAddonPaid(user.CustomerID, "B", Now.Date.AddYears(1))
            Host.CheckServer()
            ' Once "B" is paid, the representative, the survey's answer and Imported=True are
            ' written, and the opportunity isn't marked abandoned.
            Assert.Equal({"ann", "Yes", "True", "False"}, {Value(opp, "BT_REPRESENTATIVE"), Value(opp, "BT_RESOLVED"), Value(opp, "BT_IMPORTED"), Value(opp, "BT_ABANDONED")})
        End Using
    End Sub

    <Fact>
    Public Sub SurveyJobMarksASessionWithoutSurveyAbandonedAfter48Hours()
        ' Both the account and the "B" add-on are paid here, so only the sessions' age decides the
        ' outcome.
        Dim user = Host.Paid(Host.Account())
        Host.Service.MakeAddonPaid(user.CustomerID, "B", Now.Date.AddYears(1))
        Dim form = SupportForm(user, "Abandoned V2")
        Using site = BeyondTrustServer.Start()
            Settings(user, form, site)
            Dim old = Guid.NewGuid().ToString("N"), recent = Guid.NewGuid().ToString("N")
            ' Three days ago is past 48 hours, and this session has no survey.
            site.Site.AddSession(old, Now.AddDays(-3), TimeSpan.FromMinutes(5), "7", "ann")
            ' Thirty minutes ago is within 48 hours, so this session must be left alone.
            site.Site.AddSession(recent, Now.AddMinutes(-30), TimeSpan.FromMinutes(5), "7", "ann")
            Dim oldOpp = Opportunity(old, Now.AddDays(-3)), recentOpp = Opportunity(recent, Now.AddMinutes(-30))
            Host.CheckServer()
            ' The old session's opportunity is marked abandoned but not imported.
            Assert.Equal({"True", "False"}, {Value(oldOpp, "BT_ABANDONED"), Value(oldOpp, "BT_IMPORTED")})
            ' The recent one is neither abandoned nor imported.
            Assert.Equal({"False", "False"}, {Value(recentOpp, "BT_ABANDONED"), Value(recentOpp, "BT_IMPORTED")})
        End Using
    End Sub

    <Fact>
    Public Sub EditingAFormFindsFieldsStoredWithoutTheirTableAndSavesTheirReadOnlyChoice()
        Dim user = Host.Account()
        Host.NewForm(user, "Plain V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Dim target As String() = Nothing
        Host.Main(Sub(f)
                      WebFormsV2Host.SelectForm(f, "Plain V2")
                      WebFormsV2Host.Menu(f, "mnuEditFormBasicDetails")
                      WebFormsV2Host.Reloaded(f)
                  End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               WebFormsV2Host.Find(Of Button)(f, "btnNext").PerformClick()
                                               ' The second page's target list holds
                                               ' MultiTableField items, whose DisplayName reads as
                                               ' table and field, e.g. "Contact | Last Name".
                                               target = WebFormsV2Host.Find(Of ListBox)(f, "lstTarget").Items.Cast(Of Fenmelix.ACTExpo.MultiTableField)().Select(Function(x) x.DisplayName).ToArray()
                                               WebFormsV2Host.Find(Of Button)(f, "btnNext").PerformClick()
                                               Dim grid = WebFormsV2Host.Find(Of DataGridView)(f, "dg")
                                               ' Making the first row's Label cell current tells
                                               ' the validation settings which field to edit.
                                               grid.CurrentCell = grid.Rows(0).Cells("Label")
                                               CType(WebFormsV2Host.Field(f, "mnuEditValidationSettings"), ToolStripMenuItem).PerformClick()
                                               ' Save and close runs after the validation dialog
                                               ' has been answered.
                                               WebFormsV2Host.Find(Of Button)(f, "btnSaveClose").PerformClick()
                                               Return True
                                           End Function},
            {"frmEditFieldValidationSettings", Function(f)
                                                   WebFormsV2Host.Find(Of CheckBox)(f, "chkReadOnly").Checked = True
                                                   WebFormsV2Host.Find(Of Button)(f, "btnOK").PerformClick()
                                                   Return True
                                               End Function}})
        ' The stored field was matched to its contact field in the wizard's target list.
        Assert.Equal({"Contact | Last Name"}, target)
        ' Single checks that there is one form in the core database with one field.
        Dim saved = Host.Client.GetV2Forms(user.APIKey, CStr(WebFormsV2Host.Member("Plugin", "CoreDatabaseName"))).Single().FieldDetailsAndSchemas.Single()
        ' The field keeps its table-qualified RealName, and Disabled=True holds the read-only
        ' choice.
        Assert.Equal({"TBL_CONTACT.LASTNAME", "True"}, {saved.RealName, saved.Disabled.ToString()})
    End Sub
End Class
