Imports Act.UI

''' <summary>
''' The add-on's entry point and the criteria its purge and report read: the kind of record (notes
''' or histories), the records to scan, the dates, users, history types and Regarding text. Its
''' command opens the window that sets them and runs the purge or the report (FormMain, 109's), once
''' the trial window lets it (unless registered).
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

    ''' <summary>The common kit's add-on, with the authorization its trial window records.</summary>
    Public Class Addon
        Inherits Common.ThisAddon
        Public Property IsCurrentlyAuthorized As Boolean

        Public Sub New()
            MyBase.New("Purge History", Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(), "PH", 0, 21, New Common.RegistrationInfo(0, 0, 0, "", ""), "")
        End Sub
    End Class

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New Addon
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

    Public Const Urn As String = "act-ui://com.act/application/menu/tools/Purge History"

    Public Sub OnLoad(ByVal ACTAPP As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = ACTAPP
        AddHandler ACTAPP.AfterLogon, AddressOf AfterLogon
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        IO.Directory.CreateDirectory(ThisAddon.DataFolder)
        ThisAddon.IsCurrentlyRegistered = ThisAddon.RegistrationInfo.Registered
        ACTAPPL.RegisterCommand(Urn, AddressOf ShowInterface)
    End Sub

    ''' <summary>The add-on's command: the trial window unless registered, then the criteria
    ''' window.</summary>
    Public Shared Sub ShowInterface(ByVal text As String)
        If Not ThisAddon.IsCurrentlyRegistered Then
            Using trial As New FormTrial
                If trial.ShowDialog() <> DialogResult.Yes Then Return
            End Using
        End If
        Using frm As New FormMain
            frm.ShowDialog()
        End Using
    End Sub
End Class
