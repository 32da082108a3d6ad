' 084 AutoNumber Button: numbers the current record with its autonumber through 094's add-on (loaded
' from the host's Plugins folder), edits it (administrators only where so restricted), and picks it
' in the layout designer.
Imports ActHost
Imports Fenmelix.ACTExpo
Imports AN = Fenmelix.AutoNumbers
Imports Answers = System.Collections.Generic.Dictionary(Of String, System.Action(Of System.Windows.Forms.Form))

''' <summary>
''' The collection attribute gives these tests the one shared AutoDataHost, so they run one after
''' another against the same window, logon and add-on state.
''' </summary>
<Collection("AutoData")>
Public Class AutoNumbersButtonTests
    Implements IDisposable

    Private ReadOnly F As AutoDataHost

    ''' <summary>
    ''' Each test starts from the contact detail view with the trial stamps deleted, no INI file (so
    ''' no earlier autonumber survives), an empty Record ID and a single autonumber "Button" whose
    ''' syntax is "B[NextNumber]" with no padding.
    ''' </summary>
    Public Sub New(ByVal fixture As AutoDataHost)
        F = fixture
        F.App.ShowDetailView("Contact")
        AutoDataHost.TrialUsed(AutoNumbersTests.Code, Nothing)
        IO.File.Delete(AutoNumbersTests.IniFile)
        F.Type("CUST_RECORD_ID", "")
        AutoNumbersTests.Add("Button", "B[NextNumber]", 0)
    End Sub

    ''' <summary>
    ''' Clearing the field again keeps B1 from leaking into the next test on the shared host.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        F.Type("CUST_RECORD_ID", "")
    End Sub

    ''' <summary>
    ''' The button is looked up on the contact layout each time rather than kept.
    ''' </summary>
    Private ReadOnly Property Button As Control
        Get
            Return F.LayoutControl("Fenmelix.AutoNumbers.Button.Component.AutoNumberButton")
        End Get
    End Property

    ''' <summary>
    ''' The edit handler is private, so it is invoked by reflection with a null sender; Answer
    ''' returns the names of the windows shown meanwhile (a message box as "MessageBoxForm|text")
    ''' and answers those named in answers.
    ''' </summary>
    Private Shared Function EditScheme(ByVal b As Control, Optional ByVal answers As Answers = Nothing) As List(Of String)
        Return ModalWindows.Answer(Sub() b.GetType().GetMethod("MnuEditScheme_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, {Nothing, EventArgs.Empty}), answers)
    End Function

    <Fact>
    Public Sub AClickNumbersTheCurrentRecordWithTheButtonsAutonumber()
        ' Scheme is set late-bound through CObj because the property is typed Control.
        CObj(Button).Scheme = "Button"
        CType(Button.Controls("Button1"), Button).PerformClick()
        ' The second click still leaves B1: "Button" was added without overwrite, so a filled
        ' field is kept and the counter does not advance.
        CType(Button.Controls("Button1"), Button).PerformClick()
        Assert.Equal("B1", F.Value("CUST_RECORD_ID"))
    End Sub

    <Fact>
    Public Sub EditOpensTheAutonumberForAnAdministratorOnlyWhereSoRestricted()
        CObj(Button).Scheme = "Button"
        Dim name As String = Nothing
        Assert.Equal({"frmAutoNumbersEdit"}, EditScheme(Button, New Answers From {{"frmAutoNumbersEdit", Sub(e) name = ModalWindows.Find(Of TextBox)(e, "txtName").Text}}))
        Assert.Equal("Button", name)
        ' "Restr" defaults to False; set True, editing is kept to administrators.
        Dim restricted As New ApplicationSettings.BooleanSetting("Restr", False)
        AN.Plugin.ThisAddon.ApplicationSettings.SetSetting(restricted, True)
        Dim database = IO.Path.Combine(HostFixture.Folder, "ActDemo.pad")
        Try
            F.App.LogOff()
            ' Logging on as another user of the demo database, who must not be an administrator,
            ' so the restricted edit shows only the refusal.
            F.App.LogOn(database, "Allison Mikola", "secret")
            ' A new instance of the button type, made with its parameterless constructor, is given
            ' the scheme directly.
            Dim other = CType(Activator.CreateInstance(Button.GetType()), Control)
            CObj(other).Scheme = "Button"
            Assert.Equal({"MessageBoxForm|Sorry. You need to be an administrator of the database!"}, EditScheme(other))
        Finally
            ' The setting and the default user's logon are restored even on failure, and the
            ' detail view reopened, since later tests share this host.
            AN.Plugin.ThisAddon.ApplicationSettings.SetSetting(restricted, False)
            F.App.LogOff()
            F.App.LogOn(database, "Chris Huffman", "")
            F.App.ShowDetailView("Contact")
        End Try
    End Sub

    <Fact>
    Public Sub TheDesignerVerbListsTheTablesAutonumbersAndStoresThePickedOne()
        ' "Another" is added second yet must be listed first.
        AutoNumbersTests.Add("Another", "A[NextNumber]", 0)
        ' The designer hosts a new instance of the button type on a design surface for the contact
        ' detail view.
        Dim designer As New LayoutDesigner(Button.GetType(), F.App.DetailViews("Contact"))
        CObj(designer.Control).Scheme = "Button"
        Dim listed As String() = Nothing
        Dim preselected As String = Nothing
        ModalWindows.Answer(Sub() designer.RunVerb("Select AutoNumber scheme..."), New Answers From {
            {"frmSelect", Sub(s)
                              Dim cbo = ModalWindows.Find(Of ComboBox)(s, "cbo")
                              listed = cbo.Items.Cast(Of AN.Autonumber)().Select(Function(x) x.Name).ToArray()
                              ' Read before the index changes, this shows that the verb preselects
                              ' the control's current scheme.
                              preselected = CObj(cbo.SelectedItem)?.Name
                              ' Index 0 is "Another", so OK must store it as the new scheme.
                              cbo.SelectedIndex = 0
                              ModalWindows.Find(Of Button)(s, "btnOK").PerformClick()
                          End Sub}})
        Assert.Equal({"Another", "Button"}, listed)
        Assert.Equal("Button", preselected)
        Assert.Equal("Another", CObj(designer.Control).Scheme)
        designer.Surface.Dispose()
    End Sub

    <Fact>
    Public Sub TheTooltipIsTypedTextNotTheSchemePicker()
        Dim designer As New LayoutDesigner(Button.GetType(), F.App.DetailViews("Contact"))
        Try
            Dim properties = ComponentModel.TypeDescriptor.GetProperties(designer.Control)
            ' Only Scheme gets the autonumber picker; TooltipText keeps a plain text editor.
            Assert.IsType(Of AN.Button.AutoNumberEditor)(properties("Scheme").GetEditor(GetType(Drawing.Design.UITypeEditor)))
            Assert.IsNotType(Of AN.Button.AutoNumberEditor)(properties("TooltipText").GetEditor(GetType(Drawing.Design.UITypeEditor)))
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub
End Class
