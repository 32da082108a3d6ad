' Adds contact link buttons to the host CRM's Contact Detail view and checks a serial-number
' registration file. OnLoad keeps the application and hooks logon and logoff. After logon, the
' view-loaded and layout-loaded events call LaunchIt or Scan. Before logoff, a per-user registry
' subkey is cleared and the shared framework instance logs off. clsRegBySerialNumber reads
' Serial.dat from the plugin folder in Plugin.cAppPath.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Win32
Imports Act.Framework.ComponentModel.Core
Imports Act.Framework
Imports Act.Framework.Expressions
Imports Act.Framework.Database
Imports Act.UI
Imports Act.UI.ViewsControls
Imports Act.Runtime.Filters
Imports Act.Framework.SystemTypes
Imports Act.Shared.Collections
Imports Act.UI.Core
Imports Fenmelix.ContactLinksButton

Public Class clsRegBySerialNumber
    ''' <summary>
    ''' Built from Plugin.cAppPath, so the serial file always sits in this plugin's folder under the
    ''' startup directory.
    ''' </summary>
    Public Shared sPath As String = Plugin.cAppPath + "\Serial.dat"
    ''' <summary>
    ''' Checks only that the file exists, not what it holds; an exception inside the Try gives
    ''' False.
    ''' </summary>
    Public Shared Function isRegBySerial() As Boolean
        Dim fnfoFile As New FileInfoExt(sPath)
        Try


            If Not fnfoFile Is Nothing Then
                Return fnfoFile.Exists
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Function Registered() As Boolean
        Dim serial As String = CStr(CObj(Plugin.ACTAPP).ActFramework.LicenseManager.SerialNumber)
        Dim sPath As String = clsRegBySerialNumber.sPath
        Dim bRegistered As Boolean = False
        Dim fnfoFile As New FileInfoExt(sPath)

        If fnfoFile.Exists Then

            Dim sr As StreamReader = File.OpenText(sPath)
            Dim l As String = sr.ReadLine()
            While Not l Is Nothing
                Dim decr As String = Crypto.DecryptString(l)
                ' Mid is 1-based, so starting at 7 drops the first six characters before the
                ' case-insensitive compare; e.g. a decrypted line whose tail is
                ' "contactlinksabc123" matches serial "ABC123".
                bRegistered = (Mid(decr.ToLower, 7) = Plugin.cAppName.ToLower() + serial.ToLower)
                ' Stops at the first matching line; without this exit a later non-matching line
                ' would reset bRegistered to False.
                If bRegistered Then
                    Exit While
                End If
                l = sr.ReadLine()
            End While
            sr.Close()
            Return bRegistered

        Else
            Return False
        End If

    End Function

End Class
Public Class Plugin
    Implements IPlugin
    Public Shared fACTdbFile As FileInfoExt
    Public Shared cAppName As String = "ContactLinks"
    Public Shared cAppVersion As String = "5.4.01"
    Public Shared cSoftwareCode As String = "CLK"
    Public Shared cTrialDays As Integer = 21
    Public Shared ExpReg As New FenmelixRegistrationInfo(3, 12, 2, "?,2,5,8,9,10,1,?,3,6,4,7", "CONTACTLINKLINK")

    Public Shared cAppKey As String = "Software\Fenmelix\" + cAppName
    Public Shared cAppPath As String = Application.StartupPath + "\Plugins\Fenmelix\" + cAppName
    Public Shared sCurrentUserName As String

    Public Shared ACTAPP As ActApplication
    Public Shared ACTFM As New ActFramework
    Public Shared sDatabasePath As String
    Public Shared sPassword As String

    Public Shared RelationshipsFile As clsRelationshipFile

    Public Sub OnLoad(ByVal App As ActApplication) Implements IPlugin.OnLoad
        Try
            ACTAPP = App
            ' Only logon and logoff are hooked at load; view and layout handlers wait for
            ' AfterLogon.
            AddHandler ACTAPP.AfterLogon, AddressOf ACTAPP_AfterLogon
            AddHandler ACTAPP.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        Catch ex As Exception
            Dim f As New FormError(ex.ToString)
            f.ShowDialog()
        End Try
    End Sub
    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad

    End Sub
    Public Sub OnLayoutLoaded(ByVal e As Act.UI.LayoutDesigner.LayoutFileInfo)
        'Scan After Layout Design
        Try
            If e.layoutType = Act.UI.LayoutDesigner.LayoutType.ContactDetailView Then
                ' The count is taken before Scan so LaunchIt runs only when a scan first finds
                ' buttons, e.g. 0 before and 2 after; if buttons already existed, Scan alone
                ' refreshes them.
                Dim oldCount As Integer = clsContactLinksButton.CLinkButtonsArray.Count
                Scan()
                If oldCount = 0 Then
                    If clsContactLinksButton.CLinkButtonsArray.Count <> 0 Then
                        LaunchIt(ACTAPP)
                    End If
                End If
            End If


        Catch ex As Exception
            Dim f As New FormError(ex.ToString)
            f.ShowDialog()
        End Try

    End Sub
    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        'Add Event Handler to the ViewLoaded event, used when Contact Detail is displayed
        RemoveHandler ACTAPP.ViewLoaded, AddressOf AfterViewLoad
        AddHandler ACTAPP.ViewLoaded, AddressOf AfterViewLoad

        RemoveHandler ACTAPP.ApplicationState.LayoutLoaded, AddressOf OnLayoutLoaded
        AddHandler ACTAPP.ApplicationState.LayoutLoaded, AddressOf OnLayoutLoaded
    End Sub
    Private Sub AfterViewLoad(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)
        Try
            ' UCase makes the match on the view's display name case-insensitive.
            If UCase(e.View.InterfaceDisplayName) = "CONTACT DETAIL" Then
                LaunchIt(ACTAPP)
            End If
        Catch ex As Exception
            Dim f As New FormError(ex.ToString)
            f.ShowDialog()
        End Try
    End Sub
    Public Sub ACTAPP_BeforeDatabaseLock(ByVal obj As Object, ByVal LockInfo As Act.Framework.Database.DatabaseLockInformation)
    End Sub

    Public Sub ACTAPP_BeforeLogoff(ByVal Sender As Object, ByVal e As EventArgs)
        Try
            ' CreateSubKey opens the key or creates it, and passing False to DeleteSubKey means no
            ' error if "Current" is absent.
            Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey)
            Key.DeleteSubKey("Current", False)
            Key.Close()



            ' ACTFM is the plugin's own shared framework instance, separate from ACTAPP, and any
            ' failure in this block is swallowed so logoff continues.
            ACTFM.LogOff()


        Catch ex As Exception
        End Try

    End Sub

End Class
