' Runs a record scan behind a progress form. When the form loads in Replace mode it first looks up
' every record of the chosen table. It then hands the current record list, the action, the target
' fields and the files to a ThreadScan object and starts it with Go. The close button either ends
' the form with OK or sets the worker's bCancel flag and ends it with Cancel. The worker gets this
' form through frm, so it can call DisplayFinalLookup to show a result list in the matching
' lookup.
Imports Act.Framework
Imports Act.Shared
Imports ICSharpCode.SharpZipLib
Imports Act.UI

Public Class frmProgressBar
    Inherits System.Windows.Forms.Form

    Public Enum TypeOfAction
        RecordsIn
        RecordsOut
    End Enum

    Public Enum ForTheLookup
        Replace
        Add
        Narrow
    End Enum

    Private _Lookup As ForTheLookup
    Private _Action As TypeOfAction
    Private _Fields As List(Of Act.Framework.ComponentModel.DBFieldDescriptor)
    Private _Files As List(Of Fenmelix.ACTExpo.FileInfoExt)
    Private _curTable As Fenmelix.ACTExpo.ACTFunctions.TableType

    Public Sub New(ByVal Action As TypeOfAction, _
                   ByVal Lookup As ForTheLookup, _
                   ByVal Fields As List(Of Act.Framework.ComponentModel.DBFieldDescriptor), _
                   ByVal Files As List(Of Fenmelix.ACTExpo.FileInfoExt), _
                   ByVal Table As Fenmelix.ACTExpo.ACTFunctions.TableType)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _Action = Action
        _Lookup = Lookup
        _Fields = Fields
        _Files = Files
        _curTable = Table
        'Add any initialization after the InitializeComponent() call
    End Sub

    Dim thScan As ThreadScan

    Private Sub frmProcess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' With the cross-thread check off, touching a control from a thread other than its creator
        ' does not raise an InvalidOperationException.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Add and Narrow do nothing at this stage. Only Replace widens the lookup to all records
        ' before the scan.
        Select Case _Lookup
            Case ForTheLookup.Add
            Case ForTheLookup.Narrow
            Case ForTheLookup.Replace
                'Using twice lookup command: Once to show all contacts and once to replace them
                DisplayAllLookup()
        End Select

        ' The list is read after DisplayAllLookup, so in Replace mode it holds every record of the
        ' table rather than the user's earlier lookup.
        Dim CurrentList As Object = Fenmelix.ACTExpo.ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL)
        thScan = New ThreadScan

        thScan.frm = Me
        thScan.ForLookup = _Lookup
        thScan.CurrentRecordList = CurrentList
        thScan.Action = _Action
        thScan.TargetFields = _Fields
        thScan.Files = _Files
        ' The flag is cleared before Go so the scan does not start out cancelled.
        thScan.bCancel = False

        thScan.Go(_curTable)

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' A caption of "Close" means the work has finished and the form ends with OK. Any other
        ' caption is treated as a request to stop the running scan.
        If btnClose.Text = "Close" Then Me.DialogResult = System.Windows.Forms.DialogResult.OK : Exit Sub
        thScan.bCancel = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub DisplayAllLookup()
        ' For a table type other than these three, the lookup is left unchanged.
        Select Case _curTable
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
                Plugin.ACTAPPL.UILookupManager.LookupAllContacts()
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Company
                Plugin.ACTAPPL.UILookupManager.LookupAllCompanies()
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Group
                Plugin.ACTAPPL.UILookupManager.LookupAllGroups()
        End Select
    End Sub

    ''' <summary>
    ''' Contacts go straight to a lookup. For companies and groups the detail view is shown first
    ''' and the lookup runs after it.
    ''' </summary>
    Friend Sub DisplayFinalLookup(ByVal List As Object)
        Select Case _curTable
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
                Plugin.ACTAPPL.UILookupManager.LookupContacts(List)
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Company
                ' A failure in ShowDetailView is swallowed so that LookupCompanies still runs.
                Try
                    Plugin.ACTAPPL.UICompanyManager.ShowDetailView()
                Catch ex As Exception

                End Try
                Plugin.ACTAPPL.UILookupManager.LookupCompanies(List, False)
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Group
                Try
                    Plugin.ACTAPPL.UIGroupManager.ShowDetailView()
                Catch ex As Exception

                End Try
                Plugin.ACTAPPL.UILookupManager.LookupGroups(List)
        End Select
    End Sub
End Class
