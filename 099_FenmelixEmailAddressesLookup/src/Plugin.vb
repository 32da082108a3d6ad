' Connects the add-on to the host application. OnLoad stores the application, installs exception
' handlers, creates the registration and waits for logon. After logon, a command with an embedded
' icon is built, the views that show its menu item and toolbar button are chosen, and view,
' UI-closing and logoff events are subscribed. Each loaded view gets the button and menu item,
' closing the UI removes them from all views, and logoff unsubscribes those three events and
' resets the registration user. The shared fields hold the add-on, command and application for use
' elsewhere, for example by the settings form.
#Region " Imports "
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo
Imports Act.UI
Imports System.Globalization
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Windows.Forms
Imports Fenmelix.EmailAddressesLookup.Common

#End Region

Friend Class Plugin
  Implements IPlugin

#Region " Class Declarations "

  Public Sub New()
  End Sub

  Public Shared ThisAddon As FenmelixAddon = New FenmelixAddon("E-mail Addresses Lookup", 0, FenmelixAddon.ActVersion.ACT143, "", "")
  ''' <summary>
  ''' Stays Nothing until the first logon. The view and UI-closing handlers use it, which is why
  ''' they are subscribed only after it has been assigned.
  ''' </summary>
  Public Shared AddonCommandInterface As Command
  Public Shared WithEvents ACTAPPL As ActApplication

#End Region

#Region " Assembly setup "

  Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
    Try
      ' Assigned first because the registration below and every later event handler read ACTAPPL.
      ACTAPPL = actApp
      ' This handler is never removed, so each logon in the session builds a new command and
      ' subscribes the three events again.
      AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
      Dim TheErrorHandler As New ErrorHandler(ThisAddon)
      ' The delegates hold a reference to the local ErrorHandler, which keeps it alive after
      ' OnLoad returns.
      AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf TheErrorHandler.UnhandledException
      AddHandler Application.ThreadException, AddressOf TheErrorHandler.GlobalExceptionControl
      ThisAddon.Registration = New Fenmelix.ActExpo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
    Catch ex As Exception
      ' Setup errors are shown here rather than passed back to the host.
      GlobalError.ShowError(ThisAddon, ex)
    End Try
  End Sub

#End Region

  Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)

    'Select View or Views where you want the button and menu available. This is a personal choice.
    AddonCommandInterface = New Command(ACTAPPL, ThisAddon, New System.Drawing.Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(CChar(","))(0) & ".Icon.ico")), AddressOf ShowInterface)
    ' The menu item and toolbar button are enabled only for the Companies and Groups views. Every
    ' other view listed here is set to False.
    AddonCommandInterface.ShouldShowMenuItem(ViewType.Companies) = True
    AddonCommandInterface.ShouldShowMenuItem(ViewType.Contacts) = False
    AddonCommandInterface.ShouldShowMenuItem(ViewType.Leads) = False
    AddonCommandInterface.ShouldShowMenuItem(ViewType.Opportunities) = False

    AddonCommandInterface.ShouldShowToolbarButton(ViewType.Companies) = True
    AddonCommandInterface.ShouldShowToolbarButton(ViewType.Contacts) = False
    AddonCommandInterface.ShouldShowToolbarButton(ViewType.Leads) = False
    AddonCommandInterface.ShouldShowToolbarButton(ViewType.Opportunities) = False

    AddonCommandInterface.ShouldShowMenuItem(ViewType.Groups) = True
    AddonCommandInterface.ShouldShowMenuItem(ViewType.History) = False
    AddonCommandInterface.ShouldShowMenuItem(ViewType.Calendar) = False
    AddonCommandInterface.ShouldShowMenuItem(ViewType.Security) = False

    AddonCommandInterface.ShouldShowToolbarButton(ViewType.Groups) = True
    AddonCommandInterface.ShouldShowToolbarButton(ViewType.History) = False
    AddonCommandInterface.ShouldShowToolbarButton(ViewType.Calendar) = False
    AddonCommandInterface.ShouldShowToolbarButton(ViewType.Security) = False

    AddonCommandInterface.ShouldShowMenuItem(ViewType.CompaniesHistory) = False
    AddonCommandInterface.ShouldShowMenuItem(ViewType.ContactsHistory) = False
    AddonCommandInterface.ShouldShowMenuItem(ViewType.LeadsHistory) = False
    AddonCommandInterface.ShouldShowMenuItem(ViewType.OpportunitiesHistory) = False
    AddonCommandInterface.ShouldShowMenuItem(ViewType.GroupsHistory) = False

    AddonCommandInterface.ShouldShowToolbarButton(ViewType.CompaniesHistory) = False
    AddonCommandInterface.ShouldShowToolbarButton(ViewType.ContactsHistory) = False
    AddonCommandInterface.ShouldShowToolbarButton(ViewType.LeadsHistory) = False
    AddonCommandInterface.ShouldShowToolbarButton(ViewType.OpportunitiesHistory) = False
    AddonCommandInterface.ShouldShowToolbarButton(ViewType.GroupsHistory) = False


    ' These are subscribed only after AddonCommandInterface exists, because the handlers
    ' dereference it.
    AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
    AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
    AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
  End Sub

  Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As ViewEventArgs)
    ' Runs each time the host loads a view. The view type passed in comes from the host's current
    ' view, not from the event arguments.
    AddonCommandInterface.AddToolbarButtonAndMenuItem(GetCurrentViewType(ACTAPPL))
  End Sub

  Private Sub ACTAPP_UIClosing(ByVal Sender As Object, ByVal e As EventArgs)
    AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
  End Sub

  Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs)

    ' These handlers are removed because AfterLogon adds them again at the next logon. Without
    ' this, every event would call each handler once per logon.
    RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
    RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
    RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded


    ThisAddon.Registration.ResetUser()

  End Sub

#Region " Interface methods "

  Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    ' If you need to clean up anything (especially if you've overridden WndProc, do it here)
  End Sub

#End Region

#Region " Main method "


  ''' <summary>
  ''' Invoked through the delegate given to the Command after logon. ShowDialog blocks until the
  ''' interface form is closed.
  ''' </summary>
  Public Sub ShowInterface(ByVal text As String)

    ' Please do not modify this part. 
    Dim form As New frmInterface
    form.ShowDialog()

  End Sub

#End Region

End Class
