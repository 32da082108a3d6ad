' Hooks an add-in into the Act! client and runs Excel-template merges over Act! records. OnLoad
' stores the application and builds the registration object. Each logon then creates the toolbar
' and menu command, opens the trace log and picks Excel file extensions from the version of the
' program that opens the add-in file. The command opens FormMain through ShowInterface, while
' Merge drives the same form without the dialog. RecordListTreatment walks a record list one call
' at a time until the list ends or Plugin.OperationCancelled is set.
Imports Act.UI
Imports Act.UI.Xml
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.Registration
Imports System.Windows.Forms
Imports System.Drawing
Friend Class Plugin
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Set once in OnLoad and read by every other member here, including RecordListTreatment, so
    ''' nothing may run before OnLoad.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As ActApplication
    Public Shared ThisAddon As New FenmelixAddon("Advanced Excel Templates", 928, Domain.ManagementCenter, "SDKAINVMKR2", "http://www.vendor.example/products/2005/advanced-excel-templates.asp")
    Public Shared AddonCommandInterface As Command
    Public Shared curAutoNumber As Autonumber
    Public Shared Log As TraceLog
    ''' <summary>
    ''' Shared cancel flag that TreatNextRecord checks before each record, so setting it ends a walk
    ''' at the next call.
    ''' </summary>
    Public Shared OperationCancelled As Boolean
    Public Shared thProgressBar As ThreadProgressBar
    Public Shared CONTACT_TEMPLATE_EXTENSION As String = ".ECT"
    Public Shared COMPANY_TEMPLATE_EXTENSION As String = ".EYT"
    Public Shared GROUP_TEMPLATE_EXTENSION As String = ".EGT"
    Public Shared OPPORTUNITY_TEMPLATE_EXTENSION As String = ".EOT"
    ''' <summary>
    ''' Slot 0 holds Nothing, so the four extensions sit at indices 1 to 4 in contact, company,
    ''' group, opportunity order.
    ''' </summary>
    Public Shared EXTENSIONS() As String = (New String() {Nothing, CONTACT_TEMPLATE_EXTENSION, COMPANY_TEMPLATE_EXTENSION, GROUP_TEMPLATE_EXTENSION, OPPORTUNITY_TEMPLATE_EXTENSION})
    Public Shared ADDIN_XLA As String = "Addin_AdvancedExcelTemplates.XLA"
    Public Shared MASTER_TEMPLATE As String = "Master_AdvancedExcelTemplates.XLS"
    Public Shared ALL_USERS As String = "All_Users"
    Public Shared DBFIELDS_TEMP_FILENAME As String = "db_ET.fld" 'Ne pas modifier sous peine de casser la compatibilité avec certains addins macro.
    Public Shared DATA_TEMP_FILENAME As String = "data_ET.fld" 'Ne pas modifier sous peine de casser la compatibilité avec certains addins macro.
    Public Shared VBA_REGSETTINGS_PATH As String = "Software\VB and VBA Program Settings\Advanced Excel Templates\Settings"
    Friend Shared AppSettingsLocation As ApplicationSettings.Location
    ''' <summary>
    ''' Both extensions start as ".xls" and are replaced only by the version check in
    ''' ACTAPP_AfterLogon.
    ''' </summary>
    Friend Shared EXCELFILE_EXTENSION_WITHOUT_MACRO As String = ".xls"
    Friend Shared EXCELFILE_EXTENSION_WITH_MACRO As String = ".xls"

    ''' <summary>
    ''' Registration must be built here because ACTAPP_AfterLogon calls InitializationAfterLogon on
    ''' it with no null check.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad

        Try
            ACTAPPL = actApp
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

            Dim g As New Fenmelix.ACTExpo.ErrorHandler(ThisAddon)
            AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf g.UnhandledException
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf g.GlobalExceptionControl
            ThisAddon.Registration = New Fenmelix.ACTExpo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}, New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}, False)

        Catch ex As Exception
            GlobalError.ShowError(ThisAddon, ex)
        End Try

    End Sub

    ''' <summary>
    ''' This handler is never removed, so it runs on every logon and rebuilds the command, log and
    ''' extension choice each time.
    ''' </summary>
    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)

        Try
            ThisAddon.Registration.InitializationAfterLogon()
            AddonCommandInterface = New Command(ACTAPPL, ThisAddon, New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(",")(0) & ".Icon.ico")), New Fenmelix.ACTExpo.LaunchAddonSub(AddressOf ShowInterface))

            ' Only the contact and group insert and details views show the command. Multi-group,
            ' synchronized contact, company and opportunity views are set to hide it.
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Contact_Insert) = True
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Contact_Details) = True
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ContactGroup_Insert) = True
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ContactGroup_Details) = True

            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Contact_Insert) = True
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Contact_Details) = True
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactGroup_Insert) = True
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactGroup_Details) = True

            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ContactMultiGroup_Insert) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ContactMultiGroup_Details) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Synchronized_Contact_Detail) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.All_Companies) = False

            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactMultiGroup_Insert) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactMultiGroup_Details) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Synchronized_Contact_Detail) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.All_Companies) = False

            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Company_Insert) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Company_Details) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.All_Opportunities) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Opportunity_Insert) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Opportunity_Details) = False

            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Company_Insert) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Company_Details) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.All_Opportunities) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Opportunity_Insert) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Opportunity_Details) = False

            ' These three handlers are removed again in ACTAPP_BeforeLogoff, so a later logon adds
            ' them back without doubling them.
            AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
            AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
            AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing

            Log = New TraceLog(ACTAPPL, ThisAddon, "Trace.Log", True)

            Dim VersionInstalled As String = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER, AppSettingsLocation)
            ' The version read below comes from whatever file this lookup returns for the add-in
            ' file in the data folder. The extensions stay ".xls" when nothing is found.
            Dim FileToRun As String = Fenmelix.ACTExpo.Windows.Windows.FindExecutableToRunFile(ThisAddon.DataFolder & "\" & ADDIN_XLA)
            Dim MajorVersion As Integer

            If FileToRun <> String.Empty Then
                Try
                    MajorVersion = FileVersionInfo.GetVersionInfo(FileToRun).FileMajorPart
                    ' For example, a major part of 11 keeps ".xls" for both extensions and the
                    ' .XLS master. A major part of 14 switches to ".xlsm" and ".xlsx" and the
                    ' .xlsm master.
                    If MajorVersion >= 12 Then
                        EXCELFILE_EXTENSION_WITH_MACRO = ".xlsm"
                        EXCELFILE_EXTENSION_WITHOUT_MACRO = ".xlsx"
                        MASTER_TEMPLATE = "Master_AdvancedExcelTemplates.xlsm"
                    End If
                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)

        ' Runs for each view as it loads, so the show flags set at logon decide whether that view
        ' gets the button and menu item.
        Plugin.AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))

    End Sub

    Private Sub ACTAPP_UIClosing(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Plugin.AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()

    End Sub

    ''' <summary>
    ''' Undoes the logon wiring before the user changes. The AfterLogon handler stays attached for
    ''' the next logon.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs)

        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        ThisAddon.Registration.ResetUser()

    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad

    End Sub

    Public Shared Sub ShowInterface(ByVal UnattendedPath As String)

        ' Returns before the record is saved or any form is created when the user lacks usage
        ' clearance.
        If Not ThisAddon.Registration.HasUserClearedAccess(ACTFunctions.ClearanceType.UsageClearance) Then Exit Sub

        ACTFunctions.SaveCurrentRecord(ACTAPPL)

        ' ShowDialog blocks until the form closes, and only then is the form disposed.
        Dim frm As New FormMain
        frm.ShowDialog()
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Drives FormMain without user input. It shows the form modelessly, fills the template,
    ''' selects an autonumber by name, then calls the OK handler directly. It returns True on every
    ''' path that does not throw.
    ''' </summary>
    Public Shared Function Merge(ByVal Template As String, ByVal AutoNumber As String)

        Dim frm As New FormMain
        frm.Show()
        frm.txtTemplate.Text = Template
        ' This local hides the shared field of the same name, so the lookup leaves
        ' Plugin.curAutoNumber unchanged.
        Dim curAutoNumber As Autonumber = Nothing

        For i As Integer = 0 To frm.cboAutoNumber.Items.Count - 1
            ' Items that are not Autonumber objects give Nothing here and are skipped. The first
            ' item whose Name equals the argument wins.
            Dim curANlst As Autonumber = TryCast(frm.cboAutoNumber.Items(i), Autonumber)
            If Not curANlst Is Nothing Then
                If curANlst.Name = AutoNumber Then curAutoNumber = curANlst : Exit For
            End If
        Next

        ' With no matching name the first entry is chosen; with no scheme for the table, none.
        If curAutoNumber Is Nothing AndAlso frm.cboAutoNumber.Items.Count > 0 Then
            frm.cboAutoNumber.SelectedIndex = 0
        Else
            ' Reached with a match, or with Nothing when the list is empty.
            frm.cboAutoNumber.SelectedItem = curAutoNumber
        End If

        frm.btnOK_Click(Nothing, Nothing)
        Return True
    End Function

End Class

''' <summary>
''' Walks a record list one record per TreatNextRecord call. The caller keeps calling until
''' TreatmentCompleted is raised.
''' </summary>
Public Class RecordListTreatment

    Public Event TreatmentCompleted(ByVal th As ThreadScanTemplate)
    ''' <summary>
    ''' Late-bound, so Count and the indexer are resolved at run time on whatever list the caller
    ''' passes.
    ''' </summary>
    Private _RecordList As Object
    Private _th As ThreadScanTemplate
    Private _curTable As Fenmelix.ACTExpo.ACTFunctions.TableType
    Private _pos As Integer
    Private thProgressBar As ThreadProgressBar

    Public Sub New(ByVal RecordList As Object, ByVal th As ThreadScanTemplate, ByVal curTable As Fenmelix.ACTExpo.ACTFunctions.TableType)

        _RecordList = RecordList
        _curTable = curTable
        _pos = 0
        _th = th

    End Sub

    Public ReadOnly Property Position() As Integer
        Get
            Return _pos
        End Get
    End Property

    ''' <summary>
    ''' For a list of three, the first three calls handle positions 0, 1 and 2. The fourth raises
    ''' TreatmentCompleted. Cancellation raises it at the next call instead.
    ''' </summary>
    Public Sub TreatNextRecord()

        If _pos > (_RecordList.Count - 1) OrElse Plugin.OperationCancelled Then
            RaiseEvent TreatmentCompleted(_th)
            ' Cleared after raising, so any further call raises TreatmentCompleted again with
            ' Nothing.
            _th = Nothing
            Exit Sub
        End If

        Dim CurRecord As Object = Nothing

        ' A table type outside these four leaves CurRecord as Nothing. That record is skipped, but
        ' the position still advances.
        Select Case _curTable
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
                CurRecord = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(_RecordList(_pos))
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Company
                CurRecord = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(_RecordList(_pos))
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Group
                CurRecord = Plugin.ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(_RecordList(_pos))
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Opportunity
                CurRecord = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(_RecordList(_pos))
        End Select

        ' Each record is fetched as its own one-record list and passed to TreatRecords with the
        ' shared scan thread and table type.
        If CurRecord IsNot Nothing Then TreatRecords(CurRecord, _th, _curTable)

        _pos += 1

    End Sub

End Class
