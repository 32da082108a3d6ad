Imports Act.UI
Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's entry point and the criteria its purge and report read: the kind of record
''' (notes or histories), the records to scan, the dates, users, history types and Regarding text.
''' Its command opens the window that sets them and runs the purge or the report on the current
''' view's table (FormMain).
''' </summary>
Public Class Plugin
    Implements IPlugin

    Public Enum RecordType
        History = 0
        Notes = 1
    End Enum

    Public Enum Lookup
        CurrentRecord = 0
        CurrentLookup = 1
        All = 2
    End Enum

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New FenmelixAddon("Purge Notes-History")
    Public Shared AddonCommandInterface As ACTExpo.Command
    Public Shared OperationCancelled As Boolean
    Public Shared LogFile As String
    Public Shared iType As RecordType
    Public Shared iLookup As Lookup
    Public Shared bAllDates As Boolean = True
    Public Shared dDates(1) As Date
    Public Shared bAllUsers As Boolean = True
    Public Shared sSelectedUsers() As String = New String(0) {}
    ''' <summary>A single Nothing entry means no history type was chosen.</summary>
    Public Shared sSelectedTypes() As String = New String(0) {}
    Public Shared sRegardingSearched As String = ""
    Public Shared bStartRegarding As Boolean

    Public Sub OnLoad(ByVal ACTAPP As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = ACTAPP
        AddHandler ACTAPP.AfterLogon, AddressOf AfterLogon
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        IO.Directory.CreateDirectory(ThisAddon.DataFolder)
        If AddonCommandInterface Is Nothing Then AddonCommandInterface = New ACTExpo.Command(ACTAPPL, ThisAddon, Nothing, AddressOf ShowInterface)
        For Each view In {ACTFunctions.ViewType.Contact, ACTFunctions.ViewType.Company, ACTFunctions.ViewType.Group, ACTFunctions.ViewType.Opportunity}
            AddonCommandInterface.ShouldShowMenuItem(view) = True
        Next
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
    End Sub

    ''' <summary>The add-on's command: the criteria window.</summary>
    Public Shared Sub ShowInterface(ByVal text As String)
        Using frm As New FormMain
            frm.ShowDialog()
        End Using
    End Sub
End Class
