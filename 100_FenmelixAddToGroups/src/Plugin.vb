' Connects the add-in to the Act host through IPlugin: it puts a Tools menu command and toolbar
' buttons in place after logon and takes them out before logoff. OnLoad resets the registry
' "Loaded" flag and subscribes to the host's logon events. AfterLogon adds the command and
' subscribes to view changes, which rebuild it; BeforeLogoff calls RemoveMenuItem. The menu item
' and the buttons share one URN registered with RegisterCommand, so both call MenuClicked, which
' hands the host to Module1.LaunchIt. Registry access goes through Module1's shared Key field.
Option Explicit On

Imports System.IO
Imports Act.UI
Imports Microsoft.Win32
Imports Act.Framework
Imports Act.UI.Core
Imports Act.Shared
Imports Act.Shared.Collections

Public Class Plugin
    Implements IPlugin

    ' Module-level vars to handle event sinking
    Private ACTAPP As ActApplication


#Region " OnLoad Sub "


    Public Sub OnLoad(ByVal App As ActApplication) Implements IPlugin.OnLoad
        Try
            ' Uses Module1's shared Key, and resets "Loaded" to "0" on every load, which is the
            ' value LaunchIt needs before it will open the window.
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\" & cAppName & "\Application")
            Key.SetValue("Loaded", "0")
            ACTAPP = App
            AddHandler ACTAPP.AfterLogon, AddressOf ACTAPP_AfterLogon
            AddHandler ACTAPP.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        Catch ex As Exception
            Dim formerror As New FormError(ex.ToString)
            formerror.ShowDialog()
        End Try
    End Sub
#End Region
    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad


    End Sub

    ''' <summary>
    ''' Runs on each logon. Removing each handler before adding it keeps a second logon from
    ''' subscribing it twice.
    ''' </summary>
    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)
        '--------------------------------------------------------------------------------------------------------------

        Try


            ' Menu Item
            AddMenuItem("act-ui://com.act/application/menu/tools/" & cAppName, cAppName, AddressOf MenuClicked)
            RemoveHandler ACTAPP.ActFramework.Database.BeforeDatabaseLock, AddressOf ACTAPP_BeforeDatabaseLock
            AddHandler ACTAPP.ActFramework.Database.BeforeDatabaseLock, AddressOf ACTAPP_BeforeDatabaseLock

            ' Set up change handler so the menu item is added again when the view changes...
            RemoveHandler ACTAPP.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
            AddHandler ACTAPP.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged


        Catch ex As Exception
            Dim formerror As New FormError(ex.ToString)
            formerror.ShowDialog()
        End Try

    End Sub


#Region "  ACTAPP_BeforeDatabaseLock "

    Public Sub ACTAPP_BeforeDatabaseLock(ByVal obj As Object, ByVal LockInfo As Act.Framework.Database.DatabaseLockInformation)
    End Sub

#End Region

    ''' <summary>
    ''' Counterpart to AfterLogon: takes the command out of the menu and toolbars before the session
    ''' ends.
    ''' </summary>
    Public Sub ACTAPP_BeforeLogoff(ByVal Sender As Object, ByVal e As EventArgs)
        Try

            RemoveMenuItem("act-ui://com.act/application/menu/tools/" & cAppName)

        Catch ex As Exception
            Dim formerror As New FormError(ex.ToString)
            formerror.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Fires on every view change; errors are ignored so that navigating never brings up a dialog.
    ''' </summary>
    Public Sub ACTAPP_CurrentViewChanged(ByVal Sender As Object, ByVal e As EventArgs)

        Try
            AddMenuItem("act-ui://com.act/application/menu/tools/" & cAppName, cAppName, AddressOf MenuClicked)

        Catch ex As Exception
            '   Swallow this error
        End Try
    End Sub

    ''' <summary>
    ''' Only TargetInvocationException is caught and reported here; other exceptions from LaunchIt
    ''' are not caught in this method.
    ''' </summary>
    Public Sub MenuClicked(ByVal Text As String)
        Try

            LaunchIt(ACTAPP)
        Catch ex2 As System.Reflection.TargetInvocationException
            Module1.Report_Error(ex2)
        End Try
    End Sub

#Region "MenuItem_Commands"
#Region "Add Menu Item to Menu "

    ''' <summary>
    ''' Removes any earlier copy first, so the repeated calls from AfterLogon and CurrentViewChanged
    ''' leave one menu item. The parent menu is found by cutting the last URN segment. The icon file
    ''' is loaded after the menu item is added; if loading throws, the outer Catch reports it and
    ''' the toolbar buttons are skipped.
    ''' </summary>
    Private Sub AddMenuItem(ByVal urn As String, ByVal MenuText As String, ByVal Handler As CommandHandler)

        Try

            ' Remove the command if it is already there...
            If MenuItemExists(urn) Then
                RemoveMenuItem(urn)

            End If

            ' Obtain the menu item to which we can add by obtaining the
            ' parent URN...
            Dim ParentControl As CommandBarControl = ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection.Item(GetParentControlURN(urn))

            ' Create the new menu item...

            Dim cbb As New CommandBarButton(MenuText, MenuText, Nothing, urn, Nothing, Nothing)
            ' The URN set on the button is what the registered handler is bound to below.
            cbb.DisplayStyle = CommandBarControl.ItemDisplayStyle.TextOnlyInMenus

            ' Hook the command up to the event handler in ACT...
            ACTAPP.RegisterCommand(urn, Handler)

            ' Add the menu item...'
            ParentControl.AddSubItem(cbb)


            ' The buttons are created by CurrentViewChanged and AfterLogon
            ' They are removed by the BeforeLogoff event
            Dim sPluginPath As String = IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)

            ' The icon is read from the add-in's folder next to the plugin assembly, named after
            ' cAppName, and the constructor throws if the file is absent.
            Dim Icon As Icon = New Icon(sPluginPath & "\\" & "Fenmelix\\" & cAppName & "\\" & cAppName & ".ico")
            Dim Icon1 As CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Contact Detail Toolbar")
            Dim Icon2 As CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Contact List Toolbar")
            Dim Icon3 As CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Company Detail Toolbar")
            Dim Icon4 As CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Company List Toolbar")
            Dim Icon5 As CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Group Detail Toolbar")
            Dim Icon6 As CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Group List Toolbar")
            Dim Icon7 As CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("CalendarToolbar")
            Dim Icon8 As CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Opportunity List Toolbar")
            Dim Icon9 As CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Task List Toolbar")
            ' The same button instance, with the same URN as the menu item, is added to both
            ' toolbars below.
            Dim Button As New CommandBarButton(cAppName, cAppName, Nothing, urn, Icon)
            ' Leaves the shared Key pointing at the "Integrate" subkey, creating it if needed.
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\" & cAppName & "\Application\Integrate")
            ' Add the button
            Try : Icon1.ControlCollection.Add(Button) : Catch ex As Exception : End Try
            Try : Icon2.ControlCollection.Add(Button) : Catch ex As Exception : End Try

        Catch ex As Exception
            Dim formerror As New FormError(ex.ToString)
            formerror.ShowDialog()
        End Try

    End Sub
#End Region
    ''' <summary>
    ''' Looks the URN up directly in the "Connected Menus" control collection. On error it returns
    ''' Nothing, which as a Boolean is False, so AddMenuItem then skips the removal.
    ''' </summary>
    Public Function MenuItemExists(ByVal urn As String) As Boolean

        Try


            Return (ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection.Item(urn) IsNot Nothing)


        Catch ex As Exception
            Dim formerror As New FormError(ex.ToString)
            formerror.ShowDialog()
            Return Nothing

        End Try

    End Function
    ''' <summary>
    ''' "a/b/c" becomes "a/b"; a URN with no "/" makes LastIndexOf return -1 and Substring throws.
    ''' </summary>
    Public Function GetParentControlURN(ByVal urn As String) As String
        ' Encapsulate this functionality so that it may be more easily
        ' changed later...


        Return urn.Substring(0, urn.LastIndexOf("/"))
    End Function

    ''' <summary>
    ''' Revokes the command and removes the menu item, then tries every toolbar that might hold a
    ''' button with this URN.
    ''' </summary>
    Public Sub RemoveMenuItem(ByVal urn As String)
        Try


            ' Unregister the command...
            ACTAPP.RevokeCommand(urn)

            ' Obtain the item...
            Dim MenuItem As CommandBarControl = ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection.Item(urn)

            ' Removal goes through the parent menu, found by the same URN-trimming used when the
            ' item was added.
            ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection.Item(GetParentControlURN(urn)).RemoveSubItem(MenuItem)
            Dim i As Integer
            Dim Icon() As String = {"Contact Detail Toolbar", "Company Detail Toolbar", "Group Detail Toolbar", "Contact List Toolbar", "Opportunity List Toolbar", "CalendarToolbar", "Company List Toolbar", "Group List Toolbar", "Task List Toolbar"}

            ' Repeat for several toolbars
            For i = 0 To Icon.GetUpperBound(0)
                ' Each toolbar has its own Try, so a toolbar without the button, or one absent in
                ' this view, is skipped silently.
                Try
                    Dim Icon1 As CommandBarControl = ACTAPP.Explorer.CommandBarCollection.Item(Icon(i)).ControlCollection.Item(urn)
                    ' Remove the button
                    ACTAPP.Explorer.CommandBarCollection.Item(Icon(i)).ControlCollection.Remove(Icon1)
                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
            Dim formerror As New FormError(ex.ToString)
            formerror.ShowDialog()
        End Try

    End Sub
#End Region
End Class
