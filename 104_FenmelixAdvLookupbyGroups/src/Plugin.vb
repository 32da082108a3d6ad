' Hooks the add-on into the host application when it loads, and sets up its command once a user
' logs on. OnLoad stores the application, subscribes to AfterLogon, routes unhandled exceptions to
' the add-on's error handler and creates the registration object. Each logon then builds the
' command, picks the views that show it, subscribes to view and logoff events and reads the scheme
' folder preferences. The command runs ShowInterface, which opens the main form only when
' registration clears access.
Imports System.Reflection
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Registration
Imports System.Windows.Forms

Public Class Plugin
    Implements Act.UI.IPlugin

    Public Shared WithEvents ACTAPPL As Act.UI.ActApplication
    Public Shared AddonCommandInterface As ACTExpo.Command
    Public Shared ThisAddon As New ACTExpo.FenmelixAddon("Advanced Lookup by Groups", 129, ACTExpo.FenmelixAddon.ActVersion.Version15_3, "", "http://www.vendor.example/products/2005/lookup_group.asp")
    Public Shared Log As ACTExpo.Files.TraceLog

    Public Shared SchemeFolder As String
    ''' <summary>
    ''' A Guid built from 32 zero hex digits equals Guid.Empty; the next Guid, from 32 ones, is
    ''' 11111111-1111-1111-1111-111111111111, so the two fixed IDs never collide.
    ''' </summary>
    Public Shared ALLCONTACTS_ID As Guid = New Guid(New String("0"c, 32))
    Public Const ALLCONTACTS As String = "[ All contacts ]"
    Public Shared CURRENT_LOOKUP_ID As Guid = New Guid(New String("1"c, 32))
    Public Const CURRENT_LOOKUP As String = "[ Current Lookup ]"

    ''' <summary>
    ''' Uses the WinForms FileDialog.Filter form, a description and a pattern separated by a pipe.
    ''' </summary>
    Public Const ALG_FILTER As String = "Advanced Lookup by Group (*.ALG)|*.ALG"
    Public Const ALG_EXTENSION As String = ".ALG"

    Public Shared LastLookupFileName As String
    Friend Shared AppSettingsLocation As ACTExpo.ApplicationSettings.Location


    Public Sub OnLoad(ByVal actApp As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
        Try
            ACTAPPL = actApp

            'Add event handlers
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

            'Error handling
            Dim ErrorHandler As New ACTExpo.ErrorHandler(ThisAddon)

            ' Errors on background threads and errors on the UI thread come through different
            ' events, so both are subscribed.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf ErrorHandler.UnhandledException
            AddHandler Application.ThreadException, AddressOf ErrorHandler.GlobalExceptionControl

            ' ******* REGISTRATION ******
            ThisAddon.Registration = New AddonRegistration(ACTAPPL, ThisAddon, {CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0), _
                                                                               CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0), _
                                                                               CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0)}, _
                                                                           {CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0), CByte(&H0)}, _
                                                                           False)

        Catch ex As Exception
            ' A failure anywhere in loading is shown to the user instead of propagating into the
            ' host.
            ACTExpo.GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)

        ThisAddon.Registration.InitializationAfterLogon()

        AddonCommandInterface = New ACTExpo.Command(ACTAPPL, ThisAddon, _
                                New System.Drawing.Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream( _
                                Assembly.GetExecutingAssembly().FullName.Split(New Char() {","c})(0) & _
                            ".Icon.ico")), AddressOf ShowInterface)

        ' Flags for every view type are set explicitly, with the menu item and toolbar button
        ' shown or hidden together for each view.
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Contact) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Companies) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Opportunity) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Lookup) = False

        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Contact) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Companies) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Opportunity) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Lookup) = False

        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Groups) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.GroupsTree) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CompaniesTree) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Companies2) = False

        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Groups) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupsTree) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompaniesTree) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Companies2) = False

        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.History) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Calendar) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.GroupsCalendar) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Overview) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Projects) = False

        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.History) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Calendar) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupsCalendar) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Overview) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Projects) = False

        'Adds event handlers for when a view is loaded and close
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        ' These handlers are added on every logon and removed again in ACTAPP_BeforeLogoff, so
        ' repeated logons in one session keep exactly one subscription each.
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing

        'Get stuff from preferences
        LoadBasicPreferences()
    End Sub


    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)
        ' Runs on every view load and passes the type of the view now showing to the command.
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))

    End Sub

    Private Sub ACTAPP_UIClosing(ByVal sender As Object, ByVal e As EventArgs)
        ' Clears the button and menu item from every view at once, not only the current one.
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
    End Sub

    Private Sub ACTAPP_BeforeLogoff(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Remove handlers
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        ' Removing these handlers must match the handlers added in ACTAPP_AfterLogon; AfterLogon
        ' itself stays subscribed so the next logon sets everything up again.
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing

        ThisAddon.Registration.ResetUser()

    End Sub

    ''' <summary>
    ''' Left empty; cleanup is done per logon in ACTAPP_BeforeLogoff and when the UI closes in
    ''' ACTAPP_UIClosing.
    ''' </summary>
    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad

    End Sub


    ' Default action
    Public Sub ShowInterface(ByVal Text As String)

        ' When the user has not cleared registration access, the method returns without opening
        ' any form.
        If ThisAddon.Registration.HasUserClearedAccess(ctlRegistration.ValidityElements.Component) = False Then
            Exit Sub
        End If

        ' ShowDialog blocks until the form closes, and Using then disposes it, so each call opens
        ' a new modal form.
        Using NewfrmMain As New frmMain
            NewfrmMain.ShowDialog()
        End Using

    End Sub

    Friend Shared Sub LoadBasicPreferences()
        SchemeFolder = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SCHEMEFOLDER, AppSettingsLocation)
        ' Plain concatenation, so SchemeFolder must end with a path separator: "C:\Schemes\" and
        ' database "Sales" give "C:\Schemes\Last_Sales.ALG", and each database gets its own file.
        LastLookupFileName = SchemeFolder & "Last_" & ACTExpo.ACTFunctions.GetCoreDatabaseName(ACTAPPL) & ALG_EXTENSION
    End Sub


End Class
