' Connects the add-on to the Act! host. OnLoad keeps the host application, installs global
' exception handlers, builds the registration object and defers all other setup until a user logs
' on. ACTAPP_AfterLogon creates the command that opens the main form, chooses which views show its
' menu item and toolbar button, attaches the view, logoff and closing handlers and caches the
' product fields. BeforeLogoff detaches those handlers again, so each logon subscribes them once.
' Merge drives the same main form from code by filling its controls and invoking its OK handler.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.Opportunities
Imports System.Windows.Forms

Class Plugin
	Implements Act.UI.IPlugin

  ''' <summary>
  ''' Set in OnLoad and read by every handler here and by Settings when it resolves field
  ''' descriptors.
  ''' </summary>
  Public Shared WithEvents ACTAPPL As Act.UI.ActApplication
  Public Shared iniSettings As Files.OldIniFile
  Public Shared AddonCommandInterface As Command

  Public Shared ThisAddon As New FenmelixAddon("Act! to PDF Forms", 910, FenmelixAddon.ActVersion.Version17, "", "")
  Friend Shared Log As New TraceLog(ThisAddon, "Test.log", True)
  Friend Shared ALL_USERS As String = "All_Users"
  ''' <summary>
  ''' Refilled at every logon by ProductFieldsManager, keyed by string.
  ''' </summary>
  Friend Shared Productfields As SortedDictionary(Of String, ProductField)
  Friend Shared OppToBeUsedForNamingConvention As Opportunity
  Friend Shared CustomRecordToBeUsedForNamingConvention As CustomSubEntity
  Friend Shared AppSettingsLocation As ApplicationSettings.Location

  Public Sub OnLoad(ByVal actApp As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
    Try
      ACTAPPL = actApp

      ' Command creation and view setup need a logged-on session, so they wait for
      ' ACTAPP_AfterLogon; this handler stays attached for the add-on's lifetime.
      AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
      Dim ErrorHandler As New ErrorHandler(ThisAddon)
      ' Non-UI thread failures arrive through the AppDomain event, while Windows Forms UI thread
      ' exceptions arrive through Application.ThreadException, so both are routed to the same
      ' handler object.
      AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf ErrorHandler.UnhandledException
      AddHandler Application.ThreadException, AddressOf ErrorHandler.GlobalExceptionControl
      ThisAddon.Registration = New Fenmelix.ACTExpo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
    Catch ex As Exception
      ' Any failure during loading is shown in a dialog instead of propagating into the host.
      Dim ErrorForm As New Forms.FormError(ThisAddon, ex.ToString)
      ErrorForm.ShowDialog()
    End Try
  End Sub

  Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)
    ThisAddon.Registration.InitializationAfterLogon()
    AddonCommandInterface = New Command(ACTAPPL, ThisAddon, New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(",")(0) & ".Icon.ico")), AddressOf ShowInterface)
    ' The command is visible only in the four main record views; the notes, attachments and
    ' opportunity links views below are switched off.
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ContactsView) = True
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CompaniesView) = True
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.GroupsView) = True
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.OpportunitiesView) = True
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactsView) = True
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompaniesView) = True
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupsView) = True
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunitiesView) = True

    'hide menu and toolbar
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CompanyNotesView) = False
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ContactNotesView) = False
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.GroupNotesView) = False
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.OpportunityNotesView) = False
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyNotesView) = False
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactNotesView) = False
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupNotesView) = False
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityNotesView) = False

    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.OpportunityAttachmentsView) = False
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CompanyAttachmentsView) = False
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ContactAttachmentsView) = False
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.GroupAttachmentsView) = False
    AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.OpportunityLinksView) = False
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityAttachmentsView) = False
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyAttachmentsView) = False
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactAttachmentsView) = False
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupAttachmentsView) = False
    AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityLinksView) = False

    ' These three are attached on every logon and removed in ACTAPP_BeforeLogoff, which keeps a
    ' later logon from adding them twice.
    AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
    AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
    AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
    Productfields = ProductFieldsManager.AllFieldsByDisplayName(ACTAPPL)
  End Sub

  Private Sub ACTAPP_ViewLoaded(Sender As System.Object, e As Act.UI.ViewEventArgs)
    ' Runs on every view change and passes the newly loaded view's type to the command.
    AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
  End Sub

  Private Sub ACTAPP_UIClosing(ByVal Sender As Object, ByVal e As EventArgs)
    ' When the host UI closes, the command's buttons and menu items are removed from all views.
    AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
  End Sub
  Private Sub ACTAPP_BeforeLogoff(sender As Object, e As EventArgs)
    RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
    RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
    RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
    ' After the handlers are detached, the registration drops the current user's state before the
    ' next logon.
    ThisAddon.Registration.ResetUser()
  End Sub

  Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnload

  End Sub

  Public Sub ShowInterface(txt As String)
    ' The form opens only if registration reports the user has access; it is modal and is disposed
    ' after it closes.
    If Not ThisAddon.Registration.HasUserClearedAccess() Then Return
    Dim frmMain As New frmMain
    frmMain.ShowDialog()
    frmMain.Dispose()
  End Sub

  ''' <summary>
  ''' Opens the main form non-modally, sets the template, auto-number and open option as a user
  ''' would, then calls btnOK_Click directly. With no declared return type it returns an Object,
  ''' which is True whenever no exception occurs.
  ''' </summary>
  Public Shared Function Merge(template As String, autoNumber As String, open As Boolean)
    Dim f As New frmMain
    f.Show()
    f.cboTemplate.Text = template
    Dim index As Integer
    Dim autoNbr As Autonumber = Nothing
    ' An empty autoNumber skips the search; items that are not Autonumber are skipped, and the
    ' first item with a matching Name is chosen.
    If autoNumber <> String.Empty Then
      For index = 0 To f.cboAutoNumber.Items.Count - 1
        Dim autonum As Autonumber = TryCast(f.cboAutoNumber.Items(index), Autonumber)
        If autonum Is Nothing Then
          Continue For
        End If
        If autonum.Name = autoNumber Then
          autoNbr = autonum
          Exit For
        End If
      Next
    End If

    If open = True Then
      f.rbOpen.Checked = True
    Else
      f.rbDoNotOpen.Checked = True
    End If
    ' When no auto-number matches, the first combo item is selected, so the combo must hold at
    ' least one item.
    If autoNbr Is Nothing Then
      f.cboAutoNumber.SelectedIndex = 0
    Else
      f.cboAutoNumber.SelectedItem = autoNbr
    End If

    ' The ExpoPDF is built from the same template text before the OK handler runs with Nothing for
    ' its sender and arguments.
    f.currentExpoPDF = New ExpoPDF(template)
    f.btnOK_Click(Nothing, Nothing)

    Return True

  End Function

End Class
