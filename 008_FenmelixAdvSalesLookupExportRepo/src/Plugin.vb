Imports Act.UI
Imports Microsoft.Win32

''' <summary>
''' The add-on's start: after logon its registration is read and its command (the Tools menu of the
''' contact and opportunity views, the toolbar buttons Integrate chooses) opens the main window, through
''' the trial window unless registered. It also holds what the windows share: the report settings'
''' registry key (cVBAAppKey\Report), the template folder and its report definitions, and the kinds of
''' report, field, condition and sub-total.
''' </summary>
Friend Class Plugin
    Implements IPlugin

    ''' <summary>The report kinds, in the order of the main window's output list.</summary>
    Public Enum ReportType
        Excel = 0
        CSV = 1
    End Enum

    ''' <summary>The tables of the report settings' field list, in the order of its table list.</summary>
    Public Enum FieldType
        Contact = 0
        Opportunity = 1
        Product = 2
    End Enum

    ''' <summary>The condition (first or second) that filters on the opportunities' product names.</summary>
    Public Enum ConditionRank
        NotSet
        First
        Second
    End Enum

    ''' <summary>The sub-totals, by the index their settings are stored under (Totals0 ... Totals99).</summary>
    Public Enum SubTotalIndex
        Total1 = 0
        Total2 = 1
        Total3 = 2
        TotalFinal = 99
    End Enum

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New Common.ThisAddon("Advanced Sales Lookup and Export Reports", Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(), "ASL", 0, 14, New Common.RegistrationInfo(0, 0, 0, "", ""), "Manual_AdvSalesLookupExportReports.pdf")
    ''' <summary>The add-on's registry key (HKCU), under which the report settings are kept.</summary>
    Public Shared ReadOnly cVBAAppKey As String = ThisAddon.RegistryKey
    ''' <summary>The key of the report settings last opened.</summary>
    Public Shared Key As RegistryKey
    Public Shared AddonCommandInterface As Common.Command
    ''' <summary>The extension of a report definition file by report kind; an Excel report's template is
    ''' the workbook of the same name (TEMPLATE_EXTENSION).</summary>
    Public Shared ReadOnly DefExtension As String() = {".xrd", ".crd"}
    Public Const TEMPLATE_EXTENSION As String = ".xlt"

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Common._GeneralExceptions.UnhandledException
        AddHandler Application.ThreadException, AddressOf Common._GeneralExceptions.GlobalExceptionControl
        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
        AddHandler actApp.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.RegistrationInfo.ResetUser()
        Try
            ThisAddon.IsCurrentlyRegistered = ThisAddon.RegistrationInfo.Registered
        Catch ex As Exception
            ThisAddon.IsCurrentlyRegistered = False
        End Try
        AddonCommandInterface = New Common.Command(ThisAddon.Name, "Icon.ico", AddressOf ShowInterface)
        For Each view In {Common.CurrentView.ViewType.ContactDetail, Common.CurrentView.ViewType.ContactList, Common.CurrentView.ViewType.OpportunityList}
            AddonCommandInterface.ShouldShowMenu(view) = True
        Next
        AddonCommandInterface.UpdateToolbarAndMenu(Common.CurrentView.GetCurrentView())
        AddHandler ACTAPPL.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
    End Sub

    Private Sub ACTAPP_CurrentViewChanged(ByVal sender As Object, ByVal e As EventArgs)
        AddonCommandInterface.UpdateToolbarAndMenu(Common.CurrentView.GetCurrentView())
    End Sub

    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler ACTAPPL.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
        If AddonCommandInterface IsNot Nothing Then AddonCommandInterface.RemoveAll()
    End Sub

    ''' <summary>The add-on's command: the trial window unless registered, then the main window.</summary>
    Public Shared Sub ShowInterface(ByVal Text As String)
        If Not ThisAddon.IsCurrentlyRegistered Then
            Using trial As New FormTrial
                If trial.ShowDialog() <> DialogResult.Yes Then Exit Sub
            End Using
        End If
        Using frm As New FrmMain
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>The folder of the report definitions and templates (HKCU\cVBAAppKey\Application
    ''' TemplateFolder), by default the Templates folder of the add-on's data folder.</summary>
    Public Shared Property TemplateFolder As String
        Get
            Return CStr(Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Application").GetValue("TemplateFolder", IO.Path.Combine(ThisAddon.DataFolder, "Templates")))
        End Get
        Set(ByVal value As String)
            Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Application").SetValue("TemplateFolder", value)
        End Set
    End Property

    ''' <summary>The definition file of a report of a kind in the template folder.</summary>
    Public Shared Function DefFile(ByVal Report As String, ByVal Type As ReportType) As String
        Return IO.Path.Combine(TemplateFolder, Report & DefExtension(Type))
    End Function

    ''' <summary>Makes the report's definition (a new, empty one when it has none) the report settings
    ''' of the registry key; False when the file can't be read or made.</summary>
    Public Shared Function LoadDefFile(ByVal Report As String, ByVal Type As ReportType) As Boolean
        Try
            Dim ini As New xmlIniReader(DefFile(Report, Type), False)
            If Not ini.isLoaded Then Return False
            Registry.CurrentUser.DeleteSubKeyTree(cVBAAppKey & "\Report", False)
            Key = Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report")
            For Each name In ini.GetKeys("Report")
                Key.SetValue(name, ini.GetKeyValue("Report", name))
            Next
            ini.Close(False)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Writes the report settings of the registry key into the report's definition.</summary>
    Public Shared Function UpdateDefFile(ByVal Report As String, ByVal Type As ReportType) As Boolean
        Try
            Dim ini As New xmlIniReader(DefFile(Report, Type), True)
            If Not ini.isLoaded Then Return False
            Key = Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report")
            For Each name In Key.GetValueNames()
                ini.SetKeyValue("Report", name, CStr(Key.GetValue(name)))
            Next
            Return ini.Update()
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>The tables of a kind of record's fields, each between bars ("|TBL_CONTACT|").</summary>
    Public Shared Function GetTablesString(ByVal fType As FieldType) As String
        Dim fields As Act.Framework.ComponentModel.DBFieldDescriptor()
        Select Case fType
            Case FieldType.Contact : fields = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptors()
            Case FieldType.Opportunity : fields = ACTAPPL.ActFramework.Opportunities.GetOpportunityFieldDescriptors()
            Case Else : fields = ACTAPPL.ActFramework.Products.GetOpportunityProductFieldDescriptors()
        End Select
        Return "|" & String.Join("|", fields.Select(Function(f) f.TableName).Distinct()) & "|"
    End Function
End Class
