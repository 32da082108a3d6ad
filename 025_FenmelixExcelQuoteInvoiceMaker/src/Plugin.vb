Imports System.IO
Imports System.Reflection
Imports Act.UI
Imports Act.Framework.Opportunities
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files

''' <summary>
''' The add-on's start: after logon the Tools command "Excel Quote-Invoice Maker" (and its toolbar
''' button) on the contact, company, group and opportunity views, and a button on the detail views'
''' Opportunities tab, each opening the main window behind the registration's check; the names its
''' modules share (host, add-on, files of the Excel add-in, template kinds) and Merge, which the
''' layout button (043) runs.
''' </summary>
Public Class Plugin
    Implements IPlugin

    Public Shared WithEvents ACTAPPL As ActApplication
    ''' <summary>The pack add-on that the layout button (043) reads back as its own.</summary>
    Public Shared ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Excel Quote-Invoice Maker", 930, Fenmelix.AlleVo.FenmelixAddon.ActVersion.Act12, "", "")
    Friend Shared AddonCommandInterface As Command
    Friend Shared AddonIcon As Icon
    Friend Shared Log As TraceLog
    Friend Shared AppSettingsLocation As ApplicationSettings.Location = ApplicationSettings.Location.UserAndServer
    Friend Shared OppTabIconSettings As OldIniFile
    Friend Shared OppTabShowIconWithoutText As Boolean = False
    Friend Shared OppTabCommandText As String = "Create Quote or Invoice"
    Friend Shared Productfields As SortedDictionary(Of String, ProductField)
    Friend Shared SelectedOppsManuallySelectedInGrid As New List(Of Opportunity)
    Friend Shared SpecialVersionForQuabemex As Boolean
    Friend Shared CONTACT_TEMPLATE_EXTENSION As String = ".XCT"
    Friend Shared COMPANY_TEMPLATE_EXTENSION As String = ".XYT"
    Friend Shared GROUP_TEMPLATE_EXTENSION As String = ".XGT"
    ''' <summary>Slot 0 is Nothing: the contact, company and group extensions by their table type.</summary>
    Friend Shared EXTENSIONS() As String = {Nothing, CONTACT_TEMPLATE_EXTENSION, COMPANY_TEMPLATE_EXTENSION, GROUP_TEMPLATE_EXTENSION}
    Friend Shared ADDIN_XLA As String = "Addin_ExcelQuoteInvoiceMaker.xla"
    Friend Shared ALL_USERS As String = "All_Users"
    Friend Shared DBFIELDS_TEMP_FILENAME As String = "db_QIM.fld"
    Friend Shared DATA_TEMP_FILENAME As String = "data_QIM.dat"
    Friend Shared VBA_REGSETTINGS_PATH As String = "Software\VB and VBA Program Settings\Excel Quote-Invoice Maker\Settings"
    Private Shared OppTabAdded As New List(Of Control)

    ''' <summary>The attachment kind the preferences start with: Attach (0) is none chosen yet, for which
    ''' GetAttachType falls back to the library preference.</summary>
    Friend Enum AttachmentType
        Attach
    End Enum

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        Try
            ACTAPPL = actApp
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
            ThisAddon.InitializeRegistration()
        Catch ex As Exception
            GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)
        Try
            ThisAddon.Registration.InitializationAfterLogon()
            AddonIcon = New Icon([Assembly].GetExecutingAssembly.GetManifestResourceStream("Fenmelix.ExcelQuoteInvoiceMaker.Icon.ico"))
            AddonCommandInterface = New Command(ACTAPPL, ThisAddon, AddonIcon, AddressOf ShowInterface)
            For Each v In {ACTFunctions.ViewType.Contact, ACTFunctions.ViewType.Company, ACTFunctions.ViewType.Group, ACTFunctions.ViewType.Opportunity, ACTFunctions.ViewType.Opportunities}
                AddonCommandInterface.ShouldShowMenuItem(v) = True
                AddonCommandInterface.ShouldShowToolbarButton(v) = True
            Next
            AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
            AddHandler ACTAPPL.OnActivePanelChange, AddressOf ACTAPP_ActivePanelChanged
            AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
            Log = New TraceLog(ACTAPPL, ThisAddon, "Trace.Log", ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TRACING_ON))
            InitializeIconsAndRightClickMenus()
            Productfields = ProductFieldsManager.AllFieldsByDisplayName(ACTAPPL)
            ' The special edition is switched on by a marker file in the add-on's folder.
            SpecialVersionForQuabemex = File.Exists(Path.Combine(ThisAddon.DataFolder, "quabemex.txt"))
            AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
        Catch ex As Exception
            GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As ViewEventArgs)
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
    End Sub

    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        RemoveHandler ACTAPPL.OnActivePanelChange, AddressOf ACTAPP_ActivePanelChanged
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        modConnectionExcel.StopListening()
        ThisAddon.Registration.ResetUser()
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    ''' <summary>The command: the main window on the current record, behind the registration.</summary>
    Public Shared Sub ShowInterface(ByVal Text As String)
        SelectedOppsManuallySelectedInGrid.Clear()
        If Not ThisAddon.Registration.HasUserClearedAccess() Then Exit Sub
        ACTFunctions.SaveCurrentRecord(ACTAPPL)
        Using f As New FormMain()
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>The Opportunities tab of the contact, company and group detail views gets the command
    ''' (IconSettings.ini's text) on its tool strip, once per tab.</summary>
    Private Sub ACTAPP_ActivePanelChanged(ByVal newPanel As String)
        Dim vt = ACTFunctions.GetViewType(ACTAPPL.CurrentView)
        If vt <> ACTFunctions.ViewType.Contact AndAlso vt <> ACTFunctions.ViewType.Company AndAlso vt <> ACTFunctions.ViewType.Group Then Exit Sub
        Dim tab As Control = SearchLayout.ControlByName("opportunityTab", ACTAPPL.CurrentView)
        If tab Is Nothing OrElse OppTabAdded.Contains(tab) Then Exit Sub
        Dim strip As ToolStrip = SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", tab)
        If strip Is Nothing Then Exit Sub
        Dim button As New ToolStripButton With {.Text = OppTabCommandText, .ToolTipText = OppTabCommandText & " with " & ThisAddon.Name, .Image = Bitmap.FromHicon(AddonIcon.Handle),
            .DisplayStyle = If(OppTabShowIconWithoutText, ToolStripItemDisplayStyle.Image, ToolStripItemDisplayStyle.ImageAndText)}
        AddHandler button.Click, AddressOf OppTabButtonClick
        strip.Items.Add(button)
        OppTabAdded.Add(tab)
    End Sub

    ''' <summary>The tab's button: the opportunities selected in its grid go to the main window.</summary>
    Private Shared Sub OppTabButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        SelectedOppsManuallySelectedInGrid.Clear()
        If Not ThisAddon.Registration.HasUserClearedAccess() Then Exit Sub
        Dim grid As Object = SearchLayout.ControlByName("theGrid", CType(sender, ToolStripButton).Owner.Parent)
        If grid IsNot Nothing Then
            For i As Integer = 0 To grid.Rows.Selected.Count - 1
                Dim opp As Opportunity = TryCast(grid.Rows.Selected(i).DataSource, Opportunity)
                If opp IsNot Nothing Then SelectedOppsManuallySelectedInGrid.Add(opp)
            Next
        End If
        If SelectedOppsManuallySelectedInGrid.Count = 0 Then
            MessageBox.Show("Please select an opportunity first!", ThisAddon.Name, MessageBoxButtons.OK)
        Else
            Using f As New FormMain()
                f.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>The Opportunities tab's command text and whether it shows, from IconSettings.ini in the
    ''' template folder ("0" under ShowText hides the text).</summary>
    Friend Shared Sub InitializeIconsAndRightClickMenus()
        OppTabIconSettings = New OldIniFile(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER) & "\IconSettings.ini")
        OppTabCommandText = OppTabIconSettings.GetKeyValue("Command", "Text", OppTabCommandText)
        OppTabShowIconWithoutText = OppTabIconSettings.GetKeyValue("Command", "ShowText", "1") = "0"
        For Each oppTab In OppTabAdded
            For Each b In CType(SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", oppTab), ToolStrip).Items.OfType(Of ToolStripButton)().Where(Function(x) x.ToolTipText.EndsWith(" with " & ThisAddon.Name))
                b.Text = OppTabCommandText
                b.ToolTipText = OppTabCommandText & " with " & ThisAddon.Name
                b.DisplayStyle = If(OppTabShowIconWithoutText, ToolStripItemDisplayStyle.Image, ToolStripItemDisplayStyle.ImageAndText)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The layout button's run (clsButton.Clicked): the main window on the current record with the
    ''' template and the autonumber by name (none when no scheme has it), OK pressed.
    ''' </summary>
    Public Shared Function Merge(ByVal Template As String, ByVal AutoNumber As String) As Boolean
        SelectedOppsManuallySelectedInGrid.Clear()
        If Not ThisAddon.Registration.HasUserClearedAccess() Then Return False
        ACTFunctions.SaveCurrentRecord(ACTAPPL)
        Using fm As New FormMain()
            fm.Show()
            fm.txtTemplate.Text = Template
            fm.cboAutoNumber.SelectedIndex = 0
            For Each item In fm.cboAutoNumber.Items
                If TypeOf item Is Autonumber AndAlso CType(item, Autonumber).Name = AutoNumber Then fm.cboAutoNumber.SelectedItem = item
            Next
            Return fm.Generate()
        End Using
    End Function

End Class
