' The add-on's start: its registration, data folder and Settings.ini that the
' windows read, the command that opens the settings window (frmInterface), and the hook that fills an
' activity's Location and Details from the templates when its schedule dialog opens.
Imports Act.UI
Imports Act.Framework.Activities
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ActWinMonitoring

Friend Class Plugin
    Implements IPlugin

    ''' <summary>What a template does to a Location or Details that holds text already.</summary>
    Public Enum Behavior
        DoNotUpdate = 0
        Update = 1
        Append = 2
    End Enum

    Public Shared ThisAddon As New FenmelixAddon("Advanced Activity Window", 0, FenmelixAddon.ActVersion.AllActVersions, "", "")
    Public Shared ACTAPPL As ActApplication
    Friend Shared iniSettings As OldIniFile
    Friend Shared sDataPath As String
    ''' <summary>The activity type whose AutoNumber() a template took; its number goes up when the activity is saved.</summary>
    Friend Shared AutoNumberTypeIDUsed As String
    Friend Shared AddonCommandInterface As Command
    Friend WithEvents WinMonitor As OpenWindowsMonitor

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        sDataPath = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)
        IO.Directory.CreateDirectory(sDataPath)
        iniSettings = New OldIniFile(sDataPath & "\Settings.ini")
        AddonCommandInterface = New Command(ACTAPPL, ThisAddon, Nothing, AddressOf ShowInterface)
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ContactDetails) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.TaskList) = True
        AddHandler ACTAPPL.ViewLoaded, Sub(s, v) AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
        WinMonitor = New OpenWindowsMonitor
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Public Sub ShowInterface(ByVal text As String)
        Using f As New frmInterface
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>The template with the fields of the contact in brackets replaced by its values, then its variables and functions.</summary>
    Friend Shared Function Evaluate(ByVal contact As Act.Framework.Contacts.Contact, ByVal syntax As String, ByVal type As ActivityType) As String
        For Each fd In If(ACTExpo.Syntax.SyntaxManager.Extract_DisplayNamesInBetweenBrackets(ACTAPPL, syntax, ACTFunctions.TableType.Contact), New List(Of Act.Framework.ComponentModel.DBFieldDescriptor))
            syntax = syntax.Replace("[" & fd.DisplayName & "]", CStr(If(fd.GetValue(contact), "")))
        Next
        Return TreatFunctions(contact, syntax, type)
    End Function

    ''' <summary>Fills the dialog's Location and Details from the templates for the activity's first
    ''' contact (not the user's own record when SkipMyRecord is set), as the settings say.</summary>
    Private Sub WinMonitor_WindowOpen(ByVal sender As Object, ByVal e As EventOpenWindowsArgs) Handles WinMonitor.WindowOpen
        If e.TypeOfForm <> EventOpenWindowsArgs.FormType.SchedDialogOwnerEdit Then Return
        Dim act = TryCast(Hack.GetFieldValue(e.Form, "activity"), Activity)
        If act Is Nothing Then Return
        Dim myRecord = ACTAPPL.ActFramework.CurrentUser.Contact
        Dim skipMine = iniSettings.GetKeyValue("Settings", "SkipMyRecord", "0") = "1"
        Dim contact = act.GetContacts().FirstOrDefault(Function(c) Not (skipMine AndAlso myRecord IsNot Nothing AndAlso c.ID = myRecord.ID))
        If contact Is Nothing Then Return
        Dim type = ACTAPPL.ActFramework.Activities.GetActivityType(act.ActivityTypeId)
        AutoNumberTypeIDUsed = Nothing

        Dim location As TextBox = SearchLayout.ControlByName("txtLocation", e.Form)
        If iniSettings.GetKeyValue("Settings", "LocationOn", "1") = "1" AndAlso (location.Text = "" OrElse CInt(iniSettings.GetKeyValue("Settings", "LocationBehavior", "0")) = Behavior.Update) Then
            location.Text = Evaluate(contact, iniSettings.GetKeyValue("Settings", "LocationSyntax", "[Address 1] [Address 2] [City]"), type)
        End If

        Dim details As TextBox = SearchLayout.ControlByName("txtDetails", e.Form)
        If iniSettings.GetKeyValue("Settings", "DetailsOn", "0") = "1" Then
            Dim text = Evaluate(contact, iniSettings.GetKeyValue("Settings", "DetailsSyntax", "").Replace("|", vbCrLf), type)
            Select Case CInt(iniSettings.GetKeyValue("Settings", "DetailsBehavior", "0"))
                Case Behavior.Update
                    details.Text = text
                Case Behavior.Append
                    details.Text = If(details.Text = "", text, details.Text & vbCrLf & text)
                Case Else
                    If details.Text = "" Then details.Text = text
            End Select
            details.Font = New DetailsFont().Font
        End If

        AddHandler e.Form.FormClosed, AddressOf ScheduleDialogClosed
    End Sub

    ''' <summary>A saved activity that took its type's AutoNumber() moves that number on by one.</summary>
    Private Sub ScheduleDialogClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        RemoveHandler CType(sender, Form).FormClosed, AddressOf ScheduleDialogClosed
        If CType(sender, Form).DialogResult = DialogResult.OK AndAlso AutoNumberTypeIDUsed IsNot Nothing Then
            iniSettings.SetKeyValue("NextNumber", AutoNumberTypeIDUsed, CStr(CInt(iniSettings.GetKeyValue("NextNumber", AutoNumberTypeIDUsed, "1")) + 1))
        End If
        AutoNumberTypeIDUsed = Nothing
    End Sub
End Class
