' Plugs a company and group navigation bar into the host application. OnLoad keeps the application
' object, installs the global exception handlers, creates the registration object and waits for
' logon. Each AfterLogon builds the command that opens the settings dialog and attaches the view
' handlers, and BeforeLogoff detaches them again. On every view change the mode of the detail view
' being left is saved to the server. For company and group lists the code then restores the row
' chosen in the detail view, syncs the toolbar checkbox with that mode and calls ShowBar. Shared
' fields carry the grids, icons and template items between these handlers and the bar modules.
Imports System.Drawing
Imports System.Reflection
Imports Act.UI
Imports DevComponents.DotNetBar
Imports System.Windows.Forms

Class Plugin
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Set once in OnLoad and read by every handler. The handlers are attached with AddHandler
    ''' rather than Handles clauses.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As ActApplication
    Public Shared DataFile As ACTExpo.Files.OldIniFile

    ''' <summary>
    ''' The single add-on descriptor handed to the error handler, the registration, the command and
    ''' the settings store.
    ''' </summary>
    Public Shared ThisAddon As New ACTExpo.FenmelixAddon("Navigation Bar for Companies-Groups", 791, _
        CType(195, ACTExpo.FenmelixAddon.ActVersion), "", "http://www.vendor.example/products/2005/navigationbar.asp")

    ''' <summary>
    ''' Rebuilt on every logon, so ViewLoaded and UIClosing assume a logon has already run.
    ''' </summary>
    Public Shared AddonCommandInterface As ACTExpo.Command
    Private AddonCommandLockMode As ACTExpo.Command
    Private AddonCommandUnlockMode As ACTExpo.Command

    ''' <summary>
    ''' Loaded after logon from embedded resources and left Nothing until then.
    ''' </summary>
    Public Shared icoChecked As Icon
    Public Shared icoUnchecked As Icon

    ''' <summary>
    ''' Found lazily on the first visit to the matching list view and then reused, so they stay
    ''' Nothing until that visit.
    ''' </summary>
    Friend Shared GroupListViewGrid As Act.Shared.Windows.Forms.ActFlexGrid
    Friend Shared CompanyListViewGrid As Act.Shared.Windows.Forms.ActFlexGrid
    ''' <summary>
    ''' Assigned at the end of each CurrentViewChanged so that the next change knows which detail
    ''' view's mode to save.
    ''' </summary>
    Private previousView As ACTExpo.ACTFunctions.ViewType

    ''' <summary>
    ''' Template navigation items that InitializeCloneButtons fills once. They are typed Object
    ''' because the two source bars supply them.
    ''' </summary>
    Public Shared ForCloning_btnFirst As Object
    Public Shared ForCloning_btnLast As Object
    Public Shared ForCloning_btnNext As Object
    Public Shared ForCloning_btnPrevious As Object
    Public Shared ForCloning_lbCount As Object

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements Act.UI.IPlugin.OnLoad
        Try
            ' Stored before any handler is attached, because AfterLogon reads ACTAPPL.
            ACTAPPL = actApp
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

            ' The ErrorHandler instance is reachable only through these two delegates, which keep
            ' it alive for the process.
            With New ACTExpo.ErrorHandler(ThisAddon)
                AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf .UnhandledException
                AddHandler System.Windows.Forms.Application.ThreadException, AddressOf .GlobalExceptionControl
            End With
            ' The registration is only created here. Its InitializationAfterLogon runs later, on
            ' each logon.
            ThisAddon.Registration = New ACTExpo.Registration.AddonRegistration(ACTAPPL, ThisAddon, _
                New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}, _
                New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}, True)
        Catch ex As Exception
            ' Load errors are shown to the user instead of propagating into the host.
            ACTExpo.GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every logon, while OnLoad attaches it only once, so the handlers attached here must
    ''' be removed in BeforeLogoff to avoid duplicates.
    ''' </summary>
    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()
        ' The resource name comes from the assembly's simple name, the text before the first comma
        ' of FullName. For example, "MyLib, Version=..." gives "MyLib.Icon.ico".
        AddonCommandInterface = New ACTExpo.Command(ACTAPPL, ThisAddon, _
            New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(CType(",", Char))(0) + ".Icon.ico")), _
            AddressOf ShowInterface)

        ' The menu item appears only in company detail and group detail. No view gets a toolbar
        ' button.
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.ContactDetail) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.CompanyDetail) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.GroupDetail) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.CompanyDivision) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.ContactDetail) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.CompanyDetail) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.GroupDetail) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.CompanyDivision) = False

        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.ContactList) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.CompanyList) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.GroupList) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.SupportIssue) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.ContactList) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.CompanyList) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.GroupList) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.SupportIssue) = False

        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.ProjectLeads) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.QuoteList) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.QuoteLine) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.ProjDeliverable) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTExpo.ACTFunctions.ViewType.Opportunity) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.ProjectLeads) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.QuoteList) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.QuoteLine) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.ProjDeliverable) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTExpo.ACTFunctions.ViewType.Opportunity) = False

        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        'AddonCommand.addtoolbarbuttonandmenuitem called after initializationafterlogon because
        'if not, the toolbar buttons are not put in the right toolbars. i dont know why.
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        AddHandler ACTAPPL.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged

        ' Unlike the command icon, these resource names use a fixed prefix, so renaming the
        ' assembly's root namespace breaks these two loads.
        icoChecked = New Icon(Assembly.GetExecutingAssembly.GetManifestResourceStream("Fenmelix.CompGroupNavBar.Checked.ico"))
        icoUnchecked = New Icon(Assembly.GetExecutingAssembly.GetManifestResourceStream("Fenmelix.CompGroupNavBar.Unchecked.ico"))

    End Sub

    ''' <summary>
    ''' Each time a view loads, the command's button and menu item are added for that view's type.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As ViewEventArgs)
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTExpo.ACTFunctions.GetCurrentViewType(ACTAPPL))
    End Sub

    ''' <summary>
    ''' Left empty. Cleanup happens in UIClosing and BeforeLogoff.
    ''' </summary>
    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnload

    End Sub

    ''' <summary>
    ''' Removes the command from every view and tears down all four bars, passing True to each
    ''' removal routine.
    ''' </summary>
    Private Sub ACTAPP_UIClosing(ByVal sender As Object, ByVal e As System.EventArgs)
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
        RemoveCompanyBar(True)
        RemoveCompanyListBar(True)
        RemoveGroupBar(True)
        RemoveGroupListBar(True)
    End Sub

    ''' <summary>
    ''' These four handlers are detached so that the next logon's AfterLogon can attach them again
    ''' without duplicates.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Detaches itself too. AfterLogon stays attached because OnLoad added it only once.
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        RemoveHandler ACTAPPL.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
        ' Called after the handlers are gone. The next logon calls InitializationAfterLogon again.
        ThisAddon.Registration.ResetUser()
    End Sub

    ''' <summary>
    ''' Returns silently when the user has no access. Using disposes the form once the modal dialog
    ''' closes.
    ''' </summary>
    Public Sub ShowInterface(ByVal Text As String)
        If Not ThisAddon.Registration.HasUserClearedAccess Then Return
        Using mainForm As New frmMain
            mainForm.ShowDialog()
        End Using
    End Sub

    Public Sub ACTAPP_CurrentViewChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Saves the mode of the detail view being left from the biMode Tag, under a key per
            ' view type. If biMode does not exist yet, the Tag access throws and the save is
            ' skipped without notice.
            If previousView = ACTExpo.ACTFunctions.ViewType.GroupDetail Then
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTMODEUSED_GROUP, CStr(modGroupDetailNavBar.biMode.Tag), ACTExpo.ApplicationSettings.Location.Server)
            ElseIf previousView = ACTExpo.ACTFunctions.ViewType.CompanyDetail Then
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTMODEUSED_COMPANY, CStr(modCompanyDetailNavBar.biMode.Tag), ACTExpo.ApplicationSettings.Location.Server)
            End If
        Catch ex As Exception

        End Try
        ' Only company detail, group detail, company list and group list lead to ShowBar. Every
        ' other view only updates previousView.
        Dim currentViewType As ACTExpo.ACTFunctions.ViewType = ACTExpo.ACTFunctions.GetCurrentViewType(ACTAPPL)
        Select Case currentViewType
            Case ACTExpo.ACTFunctions.ViewType.CompanyDetail, ACTExpo.ACTFunctions.ViewType.GroupDetail
                ShowBar(currentViewType)
            Case ACTExpo.ACTFunctions.ViewType.CompanyList
                ' Removing before adding keeps exactly one subscription across repeated visits.
                ' RemoveHandler does nothing when no handler is attached.
                RemoveHandler ACTAPPL.CurrentListViewCompanyChanged, AddressOf ACTAPP_CurrentListViewCompanyChanged
                AddHandler ACTAPPL.CurrentListViewCompanyChanged, AddressOf ACTAPP_CurrentListViewCompanyChanged
                ' -1 means no position was recorded. Otherwise that row is selected in column 1,
                ' and any failure leaves the grid as it is.
                If curCompanyPosFromDetailView <> -1 Then
                    Try
                        If CompanyListViewGrid Is Nothing Then CompanyListViewGrid = CType(ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", ACTAPPL.CurrentView), Act.Shared.Windows.Forms.ActFlexGrid)
                        CompanyListViewGrid.Select(curCompanyPosFromDetailView, 1)
                    Catch ex As Exception

                    End Try
                End If

                ' The checkbox is cached once found. If none is found it stays Nothing and the
                ' search is retried on the next visit. It is then checked exactly when the company
                ' mode Tag equals "checked".
                If chkIncludeDivisions Is Nothing Then chkIncludeDivisions = CType(GetCheckBox(), System.Windows.Forms.CheckBox)
                If chkIncludeDivisions IsNot Nothing Then
                    If modCompanyDetailNavBar.biMode IsNot Nothing Then
                        chkIncludeDivisions.Checked = modCompanyDetailNavBar.biMode.Tag = "checked"
                    End If
                End If

                ' The flag is set before ShowBar.
                UseFromCompanyList = True
                ShowBar(currentViewType)
            Case ACTExpo.ACTFunctions.ViewType.GroupList
                RemoveHandler ACTAPPL.CurrentListViewGroupChanged, AddressOf ACTAPP_CurrentListViewGroupChanged
                AddHandler ACTAPPL.CurrentListViewGroupChanged, AddressOf ACTAPP_CurrentListViewGroupChanged
                If curGroupPosFromDetailView <> -1 Then
                    Try
                        If GroupListViewGrid Is Nothing Then GroupListViewGrid = CType(ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", ACTAPPL.CurrentView), Act.Shared.Windows.Forms.ActFlexGrid)
                        GroupListViewGrid.Select(curGroupPosFromDetailView, 1)
                    Catch ex As Exception

                    End Try
                End If

                ' Same lookup as for companies. The one GetCheckBox search serves both fields,
                ' depending on which list view is current.
                If chkIncludeSubGroups Is Nothing Then chkIncludeSubGroups = CType(GetCheckBox(), System.Windows.Forms.CheckBox)
                If chkIncludeSubGroups IsNot Nothing Then
                    If modGroupDetailNavBar.biMode IsNot Nothing Then
                        chkIncludeSubGroups.Checked = modGroupDetailNavBar.biMode.Tag = "checked"
                    End If
                End If
                ' The flag is set before ShowBar.
                UseFromGroupList = True
                ShowBar(currentViewType)
        End Select
        previousView = currentViewType
    End Sub

    ''' <summary>
    ''' Records the first selected group. With an empty selection the index throws, the error is
    ''' swallowed and curGroupFromListView keeps its old value.
    ''' </summary>
    Private Sub ACTAPP_CurrentListViewGroupChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim iGroupList As Act.UI.IGroupListView
            iGroupList = CType(ACTAPPL.CurrentView, Act.UI.IGroupListView)
            curGroupFromListView = iGroupList.GetSelectedGroups()(0)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Records the first selected company. With an empty selection the index throws, the error is
    ''' swallowed and curCompanyFromListView keeps its old value.
    ''' </summary>
    Private Sub ACTAPP_CurrentListViewCompanyChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim iCompanyList As Act.UI.ICompanyListView
            iCompanyList = CType(ACTAPPL.CurrentView, Act.UI.ICompanyListView)
            curCompanyFromListView = iCompanyList.GetSelectedCompanies()(0)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Searches exactly three levels: the current view's direct children, then the DockSite named
    ''' "barTopDockSite", then children whose type name is "Bar". It returns the first CheckBox
    ''' found in control order, or Nothing. The match on a type-name string accepts any class named
    ''' Bar.
    ''' </summary>
    Private Function GetCheckBox() As Object
        Dim parentPanel As Control
        Dim i As Integer, j As Integer, k As Integer

        parentPanel = CType(ACTAPPL.CurrentView, Control)
        For i = 0 To parentPanel.Controls.Count - 1
            If TypeOf parentPanel.Controls(i) Is DockSite Then
                If parentPanel.Controls(i).Name = "barTopDockSite" Then
                    For j = 0 To parentPanel.Controls(i).Controls.Count - 1
                        If parentPanel.Controls(i).Controls(j).GetType().Name = "Bar" Then
                            For k = 0 To parentPanel.Controls(i).Controls(j).Controls.Count - 1
                                If TypeOf parentPanel.Controls(i).Controls(j).Controls(k) Is CheckBox Then
                                    Return parentPanel.Controls(i).Controls(j).Controls(k)
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Acts only while ForCloning_btnFirst is Nothing. If barContact is given, the host's contact
    ''' navigation items are taken by their ids. Otherwise the items are taken by name from
    ''' barCurrentView, which must then not be Nothing. If the first lookup returns Nothing, a later
    ''' call tries again.
    ''' </summary>
    Friend Shared Sub InitializeCloneButtons(ByVal barContact As DevComponents.DotNetBar.Bar, ByVal barCurrentView As DevComponents.DotNetBar.Bar)
        If ForCloning_btnFirst Is Nothing Then
            If Not barContact Is Nothing Then
                ForCloning_btnFirst = barContact.GetItem("act-ui://com.act/custom/contactnav/start")
                ForCloning_btnPrevious = barContact.GetItem("act-ui://com.act/custom/contactnav/backward")
                ForCloning_btnNext = barContact.GetItem("act-ui://com.act/custom/contactnav/forward")
                ForCloning_btnLast = barContact.GetItem("act-ui://com.act/custom/contactnav/end")
                ForCloning_lbCount = barContact.GetItem("CONTACT_COUNT")
            Else
                ForCloning_btnFirst = barCurrentView.GetItem("FirstFenmelixNavigator")
                ForCloning_btnPrevious = barCurrentView.GetItem("PreviousFenmelixNavigator")
                ForCloning_btnNext = barCurrentView.GetItem("NextFenmelixNavigator")
                ForCloning_btnLast = barCurrentView.GetItem("LastFenmelixNavigator")
                ForCloning_lbCount = barCurrentView.GetItem("PositionFenmelixNavigator")
            End If
        End If
    End Sub

End Class
