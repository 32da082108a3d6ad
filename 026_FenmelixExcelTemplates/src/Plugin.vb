' Hooks the plugin into the host application's logon cycle and opens the Excel Templates main
' form. OnLoad keeps the application and subscribes to logon and logoff. After logon, the Excel
' connection listener starts and a Tools menu item plus a toolbar button are added; the menu item
' is re-added on every view change. Before logoff, all of this is undone. A menu click runs
' LaunchIt, which reads the user's registration code from the registry, picks the ET or QIM
' registration object, shows the trial form if unregistered, and then shows FormMain.
Imports Microsoft.Win32

Public Class Plugin
    Implements Act.UI.IPlugin



#Region " Plugin Code "

    Public Shared ACTAPP As Act.UI.ActApplication
    ''' <summary>
    ''' ExpRegTemp holds the raw username and code read from the registry, while ExpReg is set by
    ''' LaunchIt to whichever of ExpRegET or ExpRegQIM matches that code.
    ''' </summary>
    Public Shared ExpReg, ExpRegTemp As FenmelixRegistrationInfo

    Public Shared sDefaultTemplateLocation As String


    Private Shared frmMain As FormMain

    ''' <summary>
    ''' Set only on LaunchIt's registered path; otherwise it keeps its earlier value, which starts
    ''' as ET, the enum's first member.
    ''' </summary>
    Public Shared Version As VersionType


    Public Shared ExpRegET As New FenmelixRegistrationInfo(1, 13, 4, "5,?,7,9,3,2,8,1,?,?,4,?,6", "EXCELTEMPLATES")
    Public Shared ExpRegQIM As New FenmelixRegistrationInfo(1, 17, 4, "5,?,7,9,3,2,8,1,?,?,4,?,6,3,7,10,11", "EXCELTEMPLATESQIM")
    Public Shared cAppName As String = "Excel Templates"
    Public Shared cAppVersion As String = "5.4.03"
    ''' <summary>
    ''' A path under HKEY_CURRENT_USER; LaunchIt appends "\Registration" and stores one value per
    ''' user logon name.
    ''' </summary>
    Public Shared cAppKey As String = "Software\Fenmelix\" & cAppName
    Public Shared cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\" & cAppName
    Public Shared cSoftwareCode As String = "EXC"
    Public Shared cTrialDays As Integer = 21
    Public Shared cAllUsers As String = "All_Users"
    Public Shared iniAutoNumber As IniReader
    Public Shared Log As clsTraceLog
    Public Enum VersionType
        ET
        QIM
    End Enum

    Public Sub OnLoad(ByVal App As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
        Try
            ACTAPP = App
            AddHandler ACTAPP.AfterLogon, AddressOf ACTAPP_AfterLogon
            AddHandler ACTAPP.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff

        Catch ex As Exception
            Dim frmError As New FormError(ex.ToString)
            frmError.ShowDialog()
        End Try
    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad
    End Sub

    Public Sub ACTAPP_AfterLogon(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Try
            modConnectionExcel.Listen()
            ' The URN's last segment is cAppName, so GetParentControlURN turns it into the Tools
            ' menu URN that the button is added under.
            AddMenuItem("act-ui://com.act/application/menu/tools/" & cAppName, cAppName, AddressOf MenuClicked)
            AddHandler ACTAPP.ActFramework.Database.BeforeDatabaseLock, AddressOf ACTAPP_BeforeDatabaseLock
            AddHandler ACTAPP.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
        Catch ex As Exception
            Dim frmError As New FormError(ex.ToString)
            frmError.ShowDialog()
        End Try

    End Sub

    Public Sub ACTAPP_BeforeDatabaseLock(ByVal obj As Object, ByVal LockInfo As Act.Framework.Database.DatabaseLockInformation)
    End Sub

    Public Sub ACTAPP_CurrentViewChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Safe to repeat on each view change because AddMenuItem removes any existing item
            ' with this URN first; failures are ignored.
            AddMenuItem("act-ui://com.act/application/menu/tools/" & cAppName, cAppName, AddressOf MenuClicked)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ACTAPP_BeforeLogoff(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Undoes AfterLogon: detaches handlers, removes the menu and toolbar entries, then
            ' stops the listener.
            RemoveHandler ACTAPP.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
            RemoveHandler ACTAPP.ActFramework.Database.BeforeDatabaseLock, AddressOf ACTAPP_BeforeDatabaseLock
            RemoveMenuItem("act-ui://com.act/application/menu/tools/" & cAppName)
            modConnectionExcel.StopListening()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub MenuClicked(ByVal Text As String)
        Try
            ' An empty UnattendedPath makes LaunchIt show FormMain as a dialog.
            LaunchIt(ACTAPP, "")
        Catch ex As System.Reflection.TargetInvocationException
            ' Only TargetInvocationException is caught here; any other exception type leaves the
            ' click handler.
            Report_Error(ex)
        End Try
    End Sub


    Private Sub AddMenuItem(ByVal urn As String, ByVal MenuText As String, ByVal Handler As Act.UI.CommandHandler)
        Dim cbb As Act.UI.Core.CommandBarButton

        Try
            If MenuItemExists(urn) Then
                RemoveMenuItem(urn)
            End If


            Dim ctrlParent As Act.UI.Core.CommandBarControl
            ctrlParent = ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(GetParentControlURN(urn))

            Dim cbbMenu As New Act.UI.Core.CommandBarButton( _
            MenuText, MenuText, _
            Nothing, _
            urn, _
            Nothing, Nothing)
            cbbMenu.DisplayStyle = Act.UI.Core.CommandBarControl.ItemDisplayStyle.TextOnly
            ' The command is registered under the same URN carried by the menu button and the
            ' toolbar button, so both run Handler.
            ACTAPP.RegisterCommand(urn, Handler, Act.UI.RegisterType.InTools)

            ctrlParent.AddSubItem(cbbMenu)

            ' Any failure from here on is swallowed by the outer Catch, after the menu item has
            ' already been added, so the menu can exist without a toolbar button.
            Dim MyStream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Fenmelix.ExcelTemplates.ExcelTemplates.ico")

            Dim MyIcon As Icon = New Icon(MyStream)

            'A toolbar icon now
            Dim ctrlTbParent As Act.UI.Core.CommandBar
            ' The button is added only to this toolbar, while RemoveMenuItem searches six
            ' toolbars.
            ctrlTbParent = ACTAPP.Explorer.CommandBarCollection("Contact Detail Toolbar")

            cbb = New Act.UI.Core.CommandBarButton( _
            cAppName, cAppName, _
            Nothing, _
            urn, MyIcon)
            ' Its own Try, so failing to add the toolbar button doesn't end AddMenuItem with an
            ' error.
            Try
                ctrlTbParent.ControlCollection.Add(cbb)
            Catch ex As System.Exception
            End Try
        Catch ex As System.Exception
        End Try
    End Sub

    Public Function MenuItemExists(ByVal urn As String) As Boolean
        Try
            ' If the lookup throws, the Function falls through and returns its default, False.
            Return (ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(urn) IsNot Nothing)
        Catch ex As System.Exception
        End Try
    End Function

    Public Function GetParentControlURN(ByVal urn As String) As String
        Return urn.Substring(0, urn.LastIndexOf("/"))
    End Function

    ' Perform command cleanup. Function will not raise an exception
    ' Regardless of the cleanup result.
    Public Sub RemoveMenuItem(ByVal urn As String)
        Dim aryToolBarList As String()
        Dim i As Integer
        Dim cbc As Act.UI.Core.CommandBarControl
        Try

            ' All steps share one Try, so if removing from Connected Menus fails, the toolbar loop
            ' below is skipped.
            ACTAPP.RevokeCommand(urn)

            'Delete From Connected Menus
            Dim cbcToRemove As Act.UI.Core.CommandBarControl
            cbcToRemove = ACTAPP.Explorer.CommandBarCollection( _
            "Connected Menus").ControlCollection(urn)

            ACTAPP.Explorer.CommandBarCollection("Connected Menus"). _
            ControlCollection(GetParentControlURN(urn)).RemoveSubItem(cbcToRemove)

            'Delete From ToolBar Command Bars
            aryToolBarList = New String() { _
            "Contact Detail Toolbar", _
            "Company Detail Toolbar", _
            "Group Detail Toolbar", _
            "Contact List Toolbar", _
            "Opportunity List Toolbar", _
            "Calendar Toolbar"}

            ' Each toolbar has its own Try, so a toolbar without the button doesn't stop the rest.
            For i = 0 To aryToolBarList.GetUpperBound(0)
                Try
                    cbc = ACTAPP.Explorer.CommandBarCollection( _
                    aryToolBarList(i)).ControlCollection(urn)

                    ACTAPP.Explorer.CommandBarCollection( _
                    aryToolBarList(i)).ControlCollection.Remove(cbc)

                Catch ex As System.Exception
                End Try
            Next

        Catch ex As System.Exception
        End Try
    End Sub

#End Region

    Public Shared Sub LaunchIt(ByVal ACTAPPL As Act.UI.ActApplication, ByVal UnattendedPath As String)
        ' Removing before adding keeps repeated launches from stacking duplicate global exception
        ' handlers.
        RemoveHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf GlobalExceptionControl
        AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf GlobalExceptionControl

        ACTAPP = ACTAPPL
        ACTAPP1 = ACTAPPL

        ' Clicks the host's File Save command before reading registration or opening any form.
        ACTAPP1.MenuToolbarManager.Items("act-ui://com.act/application/menu/file/save").RaiseClick()
        ExpRegTemp = New FenmelixRegistrationInfo()

        ExpRegTemp.Username = ACTAPP.ActFramework.CurrentUser.UserLogOn
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
        ' "0000" is used when the user has no stored value; being 4 characters long, it leads to
        ' the ET branch.
        ExpRegTemp.RegCode = Key.GetValue(ExpRegTemp.Username, "0000")

        '2012.08.23
        If (ExpRegTemp.RegCode.Length) = "17" Then
            ' A code of length 17 selects the QIM registration object; any other length selects
            ' ET.
            ExpRegQIM.RegCode = ExpRegTemp.RegCode
            ExpRegQIM.Username = ExpRegTemp.Username
            ExpReg = ExpRegQIM
        Else
            ExpRegET.RegCode = ExpRegTemp.RegCode
            ExpRegET.Username = ExpRegTemp.Username
            ExpReg = ExpRegET
        End If

        If Not ExpReg.Registered Then
            ' The trial form gets both registration objects; any result other than OK returns
            ' without opening FormMain.
            Dim frmTrial As New FormTrial(ExpRegET, ExpRegQIM, cAppName, cSoftwareCode, cTrialDays, cAppKey)
            If frmTrial.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Else
                Exit Sub
            End If
        Else
            '2012.08.23 Version Registration (ET or IM).
            If ExpReg.RegCode.Length = "17" Then
                Version = VersionType.QIM
            Else
                Version = VersionType.ET
            End If
        End If

        frmMain = New FormMain()
        ' A non-empty path runs FormMain.Unattended instead of showing the dialog.
        If UnattendedPath = "" Then
            frmMain.ShowDialog()
        Else
            frmMain.Unattended(UnattendedPath)
        End If
    End Sub

End Class
