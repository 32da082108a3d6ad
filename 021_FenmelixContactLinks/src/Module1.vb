' Connects the host application's contact-link buttons to contact lookup, record selection and
' back navigation, and puts their use behind a registration or trial check. LaunchIt stores the
' application object, then Scan walks the current view's control tree, wraps each link button and
' hooks its click and right-click handlers; Reset unhooks the previous set first, so a rescan does
' not add a second copy of each handler. Go and Browse clicks read a field of the current contact,
' open a dialog, and then either replace the current contact list or write the field back. Back
' restores the list and contact that ShowContacts saved. Registry keys under the current user hold
' registration codes and per-database encrypted passwords, which GetStarted and LogonFM read and
' write.
Imports Act.UI
Imports Microsoft.Win32
Imports Fenmelix.ContactLinksButton

Module Module1

    ''' <summary>
    ''' Result of GetStatus: NotOK makes btnGo_Click return before doing anything.
    ''' </summary>
    Private Enum Status
        OK
        NotOK
    End Enum

    ''' <summary>
    ''' Rebuilt from scratch by ShowMenu and ShowListMenu on every right-click, so each menu
    ''' reflects only the items added in that call.
    ''' </summary>
    Public WithEvents ContextMenu1 As ContextMenu

    Friend WithEvents MenuItem1 As MenuItem
    Friend WithEvents mnuSep As MenuItem
    Friend WithEvents mnuManual As MenuItem
    Friend WithEvents mnuAbout As MenuItem
    Friend WithEvents mnuRelationShip As MenuItem

    Public Key As RegistryKey
    ''' <summary>
    ''' Set by Register but not read by any code in this module.
    ''' </summary>
    Dim bAlreadyDisplayed As Boolean = False
    ''' <summary>
    ''' Contact and list captured by ShowContacts just before it replaces the list; btnBack_Click
    ''' restores them and then clears both.
    ''' </summary>
    Dim CurrentContact As Act.Framework.Contacts.Contact
    Dim CurrentContactList As Act.Framework.Contacts.ContactList

    Private clink As CLinkButtons
    Private bNotFirst As Boolean
    Private Lock As clsLock
    Private bRegistered As Boolean
    Private clButton As clsContactLinksButton

    ''' <summary>
    ''' Counts Go clicks made while unregistered (GetStatus increments it before the trial check);
    ''' btnGo_Click uses it to show the trial form periodically.
    ''' </summary>
    Private Count As Integer

    Public Sub LaunchIt(ByVal ACTAPPL As Act.UI.ActApplication)
        ' On every call after the first, only the button scan is redone; handlers, the application
        ' object and logon are set up once.
        If bNotFirst Then
            Scan()
            Return
        End If
        bNotFirst = True
        ' Both handlers filter by exception text, so exceptions from the host's own code are not
        ' reported by this module.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Fenmelix.ContactLinks.Module1.UnhandledException
        AddHandler Application.ThreadException, AddressOf Fenmelix.ContactLinks.Module1.GlobalExceptionControl

        ACTAPP = ACTAPPL
        Scan()


        ' Logon and registration are only attempted when the scan found at least one link button
        ' in the current view.
        If clsContactLinksButton.CLinkButtonsArray.Count > 0 Then
            GetStarted()
        End If
    End Sub
    Public Sub GetStarted()
        sCurrentUserName = ACTAPP.ActFramework.CurrentUser.UserLogOn

        ExpReg.Username = sCurrentUserName

        ' The registration code is stored as a value named after the user's logon, so each user of
        ' the machine has a separate code.
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
        ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))

        ' Serial-number registration is checked first; ExpReg is consulted only if that did not
        ' report the product as registered.
        If clsRegBySerialNumber.isRegBySerial = True Then bRegistered = clsRegBySerialNumber.Registered

        If bRegistered = False Then bRegistered = ExpReg.Registered

        ' When the host is not yet logged on, the database path is looked up in the registry list
        ' written by LogonFM to find the stored encrypted password for this user.
        If Not ACTFM.IsLoggedOn Then
            fACTdbFile = New FileInfoExt(ACTAPP.PADFileToOpen)
            sDatabasePath = fACTdbFile.Fullname
            Dim i As Integer = CInt(GetDatabaseIndex(sDatabasePath))
            If i <> -1 Then
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & i)
                sPassword = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
            End If

            ' If logon fails here, GetStarted stops; later Go clicks reach this method again
            ' through GetStatus only while ExpReg.Username is still Nothing.
            If LogonFM(fACTdbFile, sDatabasePath, ExpReg.Username, sPassword) = False Then
                MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If
    End Sub

    Public Sub Scan()
        Dim objControl As Control

        objControl = CType(ACTAPP.CurrentView, Control)
        ' Reset runs even when there is no current view, so buttons from a previous view never
        ' stay hooked.
        Reset()
        If objControl IsNot Nothing Then
            ScanContainer(objControl)
        End If
    End Sub

#Region "contact links management"
    Private Sub ScanContainer(ByVal Ctrl As Control)
        Dim ctrl2 As Control
        For Each ctrl2 In Ctrl.Controls
            ' Only controls that contain child controls are passed to CheckControl, so a link
            ' button is found only if it has children of its own; the recursion then descends into
            ' them.
            If ctrl2.Controls.Count > 0 Then
                CheckControl(ctrl2)
                ScanContainer(ctrl2)
            End If
        Next
    End Sub

    Private Sub CheckControl(ByVal control As Control)

        Dim ContactLink As CustomComponent.ContactLinksButton

        If control Is Nothing Then
            Exit Sub
        End If
        If TypeOf control Is CustomComponent.ContactLinksButton Then
            ContactLink = DirectCast(control, CustomComponent.ContactLinksButton)
            ' A new wrapper is created per found button, and its Back, Browse and Go parts get the
            ' shared handlers below; Reset later unhooks them through the wrapper list.
            clButton = New clsContactLinksButton(ContactLink)

            AddHandler clButton.btnBack.Click, AddressOf btnBack_Click
            AddHandler clButton.btnBrowse.Click, AddressOf btnBrowse_Click
            AddHandler clButton.btnGo.Click, AddressOf btnGo_Click

            AddHandler clButton.btnBack.MouseDown, AddressOf btn_MouseDown
            AddHandler clButton.btnBrowse.MouseDown, AddressOf btn_MouseDown
            AddHandler clButton.btnGo.MouseDown, AddressOf btn_MouseDown
        End If
    End Sub

    Sub Reset()
        Dim i As Integer
        Dim cl As clsContactLinksButton

        ' Unhooks every handler CheckControl attached, so a later Scan that wraps the same buttons
        ' again does not make each click run twice.
        For i = 0 To clsContactLinksButton.CLinkButtonsArray.Count - 1
            cl = CType(clsContactLinksButton.CLinkButtonsArray(i), clsContactLinksButton)
            RemoveHandler cl.btnBack.Click, AddressOf btnBack_Click
            RemoveHandler cl.btnBrowse.Click, AddressOf btnBrowse_Click
            RemoveHandler cl.btnGo.Click, AddressOf btnGo_Click

            RemoveHandler cl.btnBack.MouseDown, AddressOf btn_MouseDown
            RemoveHandler cl.btnBrowse.MouseDown, AddressOf btn_MouseDown
            RemoveHandler cl.btnGo.MouseDown, AddressOf btn_MouseDown

            cl = Nothing
        Next

        clsContactLinksButton.CLinkButtonsArray.Clear()
    End Sub

    Public Sub ShowContacts(ByVal IDs As String, ByVal cl As clsContactLinksButton)
        Dim MyContactList As Act.Framework.Contacts.ContactList

        ' The state is saved before the list is replaced; each call overwrites it, so Back returns
        ' only to the state before the most recent call.
        CurrentContact = ACTAPP.ApplicationState.CurrentContact
        CurrentContactList = ACTAPP.ApplicationState.CurrentContactList

        ' IDs is a comma-separated list of Guid strings, e.g. "g1,g2" gives a two-element Guid
        ' array; a piece that is not a valid Guid makes New Guid throw.
        Dim c() As String = IDs.Split(","c)
        Dim aGuid(UBound(c)) As Guid
        Dim i As Integer

        Dim MyGuid As Guid

        For i = 0 To UBound(c)
            MyGuid = New Guid(c(i))
            aGuid(i) = MyGuid
        Next


        ' The fetched contacts become the host's current list, which is what the user sees after
        ' Go.
        MyContactList = ACTAPP.ActFramework.Contacts.GetContactsByID(Nothing, aGuid)

        ' when setting the object to the nothing value, we send a notification of change
        ACTAPP.ApplicationState.SetCurrentContactList(MyContactList, Nothing)

        cl.btnBack.Button.Enabled = True

    End Sub
    Private Sub OpenContactWindow(ByVal cl As clsContactLinksButton)
        If cl Is Nothing Then
            Exit Sub
        End If

        If cl.Field Is Nothing Then
            MessageBox.Show("No field is associated to this control. You should delete the control from the layout and make sure you select a field when adding it again.", cAppName)
            Exit Sub
        End If

        ' The field value of the current contact is passed unparsed to the contacts form together
        ' with the button index.
        Dim r As String = CStr(cl.Field.GetValue(ACTAPP.ApplicationState.CurrentContact))

        Dim f As New frmContacts(r, CStr(cl.Index))
        ' Only an OK result changes the current list; cancelling leaves the view as it was.
        If f.ShowDialog = DialogResult.OK Then
            ShowContacts(f.ReturnedValueGo, cl)
            cl.btnBack.Button.Enabled = True
        End If
    End Sub

    Private Sub CreateLookup(ByVal cl As clsContactLinksButton)
        Dim r As String = Nothing
        ' When cl is Nothing, r stays Nothing and ShowContacts is called with IDs still Nothing.
        If cl IsNot Nothing Then
            If cl.Field IsNot Nothing Then
                r = CStr(cl.Field.GetValue(ACTAPP.ApplicationState.CurrentContact))
            Else
                MessageBox.Show("No field is associated to this control. You should delete the control from the layout and make sure you select a field when adding it again.", cAppName)
                Exit Sub
            End If
        End If
        Dim i As Integer
        Dim IDs As String = Nothing
        If r IsNot Nothing Then
            Dim sArray() As String
            Dim ln() As String
            ' The field holds records separated by "|", each with tab-separated columns whose
            ' first column is the contact ID; "id1<tab>Ann|id2<tab>Bob" becomes "id1,id2".
            ln = r.Split("|"c)
            For i = 0 To UBound(ln)
                sArray = ln(i).Split(ControlChars.Tab)
                If IDs Is Nothing Then
                    IDs = sArray(0)
                Else
                    IDs = IDs & "," & sArray(0)
                End If
            Next
        End If

        ShowContacts(IDs, cl)
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim cl As clsBackButton = DirectCast(sender, clsBackButton)
        cl.Button.Enabled = False

        ' The saved state is cleared after use, so a second Back click does nothing until
        ' ShowContacts saves state again.
        If CurrentContact IsNot Nothing Then
            ACTAPP.ApplicationState.SetCurrentContactList(CurrentContactList, Nothing)
            ACTAPP.UIContactManager.ShowContact(CurrentContact)

            CurrentContact = Nothing
            CurrentContactList = Nothing
        End If

    End Sub
    Private Sub btnGo_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim cl As clsContactLinksButton

        ' The trial check runs before any lookup; an expired unregistered trial blocks the action
        ' entirely.
        Select Case GetStatus()
            Case Status.NotOK
                Exit Sub
            Case Status.OK
                ' Count only grows while unregistered, so the trial form appears on counted clicks
                ' 1, 6, 11 and so on; registered users keep Count at 0 and never see it.
                If Count Mod 5 = 1 Then
                    Dim f As New FormTrial(ExpReg, cAppName, cSoftwareCode, cTrialDays, cAppKey)
                    f.ShowDialog()

                End If
        End Select

        ' The sender is accessed late-bound: its ContactLinksButton member gives the wrapper
        ' holding the field and the other buttons.
        cl = CType(sender.ContactLinksButton, clsContactLinksButton)

        ' The button's configured behaviour picks the plain-click action, and holding Ctrl swaps
        ' to the other one; the test needs Ctrl alone, so Ctrl+Shift counts as a plain click.
        Select Case CType(cl.CLinkButton, CLinkButtons).ControlKeyBehavior
            Case CLinkButtons.CtrlBehavior.CreateLookup
                If Control.ModifierKeys = Keys.Control Then
                    CreateLookup(cl)
                Else
                    OpenContactWindow(cl)
                End If
            Case CLinkButtons.CtrlBehavior.OpenContactWindow
                If Control.ModifierKeys = Keys.Control Then
                    OpenContactWindow(cl)
                Else
                    CreateLookup(cl)
                End If
        End Select
    End Sub
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim r As String
        Dim f As frmSelectRecords
        Dim cl As clsContactLinksButton

        ' Also used as the handler of the "Manage relations..." menu item added by ShowListMenu.
        cl = CType(sender.ContactLinksButton, clsContactLinksButton)

        If cl Is Nothing Then
            Exit Sub
        End If
        If cl.Field IsNot Nothing Then
            r = CStr(cl.Field.GetValue(ACTAPP.ApplicationState.CurrentContact))
        Else
            MessageBox.Show("No field is associated to this control. You should delete the control from the layout and make sure you select a field when adding it again.", cAppName)
            Exit Sub
        End If

        ' The selection form gets the field's current text, the sender's index and the host's
        ' current contact list to choose from.
        f = New frmSelectRecords(r, CStr(sender.index), ACTAPP.ApplicationState.CurrentContactList)

        If f.ShowDialog = DialogResult.OK Then
            ' The chosen value is written back into the same field of the current contact only
            ' when the dialog returns OK.
            cl.Field.SetValue(ACTAPP.ApplicationState.CurrentContact, f.ReturnedValue)
        End If

        ' Go is enabled only when the form returned a non-empty value, so a button with no linked
        ' records cannot be used to look them up.
        cl.btnGo.Button.Enabled = Not f.ReturnedValue = String.Empty

    End Sub
    Private Sub btn_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Only right-clicks open a menu; other buttons let the normal click handlers act.
        If e.Button <> MouseButtons.Right Then Exit Sub

        If TypeOf sender Is clsBackButton Then
            Dim mybutton As clsBackButton = CType(sender, clsBackButton)
            ShowMenu(mybutton.Button, e)
            Exit Sub
        End If

        If TypeOf sender Is clsBrowseButton Then
            Dim mybutton As clsBrowseButton = CType(sender, clsBrowseButton)
            ShowMenu(mybutton.Button, e)
            Exit Sub
        End If

        If TypeOf sender Is clsGoButton Then
            Dim mybutton As clsGoButton = CType(sender, clsGoButton)
            ShowMenu(mybutton.Button, e)
            Exit Sub
        End If

        ' Senders other than the three button wrappers get the longer menu, which adds "Manage
        ' relations...".
        ShowListMenu(sender, e)

    End Sub

#End Region

#Region "Framework"

    Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim exUE As Exception = DirectCast(e.ExceptionObject, Exception)
        ' display the error message and exit
        If InStr(exUE.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim f As New FormError(cAppName, cAppVersion, "Unhandled Exception" & vbCr & exUE.ToString)
            f.ShowDialog()
        End If
    End Sub

    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Dim exHandled As Exception = t.Exception


        If InStr(exHandled.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim F As New FormError(cAppName, cAppVersion, "Global Exception" & vbCr & exHandled.ToString)
            F.ShowDialog()

        End If
    End Sub

    ''' <summary>
    ''' Returns the zero-based position, in the registry value-name list, of the value whose data
    ''' equals Path, or -1 when none matches or the key has no values.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String) As Object
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim i As Integer
        Dim sNames() As String = Key.GetValueNames()
        If sNames IsNot Nothing Then
            For i = 0 To sNames.GetUpperBound(0)
                If Key.GetValue(sNames(i)) = Path Then
                    Return i
                End If
            Next
        End If
        Return -1
    End Function

    Public Function GetNextIndex() As Integer
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim sNames() As String = Key.GetValueNames()
        ' The number of stored values: an empty key yields an upper bound of -1, so the first
        ' database gets index 0.
        Return sNames.GetUpperBound(0) + 1
    End Function

    ''' <summary>
    ''' Formats "Last, First": only a first name gives ", Ann", only a last name gives "Lee",
    ''' neither gives an empty string.
    ''' </summary>
    Public Function GetName(ByVal c As Act.Framework.Contacts.Contact) As String
        If c.LastName Is Nothing Then
            If c.FirstName Is Nothing Then
                Return ""
            Else
                Return ", " & c.FirstName
            End If
        Else
            If c.FirstName Is Nothing Then
                Return c.LastName
            Else
                Return c.LastName & ", " & c.FirstName
            End If
        End If
    End Function

    Public Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean
        Dim sDBName As String = DBName.Fullname
        If Password Is Nothing Then Password = ""

        Try
            ' A failed logon throws; the catch offers the logon form instead of passing the
            ' exception on.
            ACTFM.LogOn(DBPath, User, Password)
        Catch ex As Exception
            Dim f As New FormLogon(DBName.CoreFileName, DBPath, User)
            ' After a successful dialog the path is recorded under a numbered value, and the
            ' encrypted password is stored per user under a matching DB subkey, which GetStarted
            ' reads on the next start.
            If f.ShowDialog = DialogResult.OK Then
                DBName = New FileInfoExt(f.ReturnedDB)
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                Dim i As Integer = CInt(GetDatabaseIndex(DBPath))
                If i = -1 Then i = GetNextIndex()
                Key.SetValue(CStr(i), DBPath)
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & i)
                Key.SetValue(User, Crypto.EncryptString(f.ReturnedPassword))
                Key.SetValue("TruePath", f.ReturnedDB)
            End If
        End Try

        ' No second logon is made with the dialog's credentials, so the result is whatever
        ' IsLoggedOn reports after the dialog closes.
        Return ACTFM.IsLoggedOn
    End Function

#End Region

#Region "Menus"
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim myPoint As Point

        ContextMenu1 = New ContextMenu
        mnuSep = New MenuItem
        mnuAbout = New MenuItem
        mnuManual = New MenuItem


        With ContextMenu1.MenuItems
            ' A menu item whose text is "-" is drawn as a separator line by Windows Forms.
            .AddRange(New MenuItem() {Module1.mnuManual, Module1.mnuSep, Module1.mnuAbout})
        End With

        With mnuManual
            .Index = 0
            .Text = "User's manual"
        End With

        With mnuSep
            .Index = 1
            .Text = "-"
        End With

        With mnuAbout
            .Index = 2
            .Text = "About..."
        End With

        AddHandler Module1.mnuManual.Click, AddressOf Module1.ShowManual
        AddHandler Module1.mnuAbout.Click, AddressOf Module1.Register

        myPoint = New Point(e.X, e.Y)
        ' The point is the mouse position relative to the clicked control, so the menu opens at
        ' the cursor.
        ContextMenu1.Show(CType(sender, Control), myPoint)
    End Sub

    Private Sub ShowListMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim myPoint As Point

        ' Same rebuild as ShowMenu, but with the relations item first; its click goes to
        ' btnBrowse_Click.
        Module1.ContextMenu1 = New ContextMenu()

        Module1.mnuRelationShip = New MenuItem
        Module1.mnuSep = New MenuItem
        Module1.mnuAbout = New MenuItem
        Module1.mnuManual = New MenuItem

        With Module1.ContextMenu1.MenuItems
            .AddRange(New MenuItem() {Module1.mnuRelationShip, Module1.mnuSep, Module1.mnuManual, Module1.mnuAbout})
        End With

        With mnuRelationShip
            .Text = "Manage relations..."
            .Index = 0
        End With


        With mnuSep
            .Index = 1
            .Text = "-"
        End With

        With mnuManual
            .Index = 2
            .Text = "User's manual"
        End With

        With mnuAbout
            .Index = 3
            .Text = "About..."
        End With

        AddHandler Module1.mnuRelationShip.Click, AddressOf btnBrowse_Click
        AddHandler Module1.mnuManual.Click, AddressOf Module1.ShowManual

        AddHandler Module1.mnuAbout.Click, AddressOf Module1.Register

        myPoint = New Point(e.X, e.Y)
        Module1.ContextMenu1.Show(CType(sender, Control), myPoint)
    End Sub

    Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Opens the manual through the shell's file association; any failure, whether the file
            ' is missing or no viewer is installed, ends in the message below.
            Process.Start(cAppPath & "\Manual_ContactLinks2006.pdf")
        Catch ex As Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub Register(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim r As Boolean
        Dim f As FormAboutReg

        ' Registration status is captured before the form opens, so the success message appears
        ' only when the form turns an unregistered copy into a registered one.
        r = ExpReg.Registered
        bAlreadyDisplayed = True
        Lock = New clsLock(cAppName, cSoftwareCode)
        ' Remaining trial days, e.g. 30 trial days with 12 used gives 18.
        Dim nbDays As Integer = cTrialDays - Lock.UsedDays

        f = New FormAboutReg(cAppName, cAppVersion, ExpReg, nbDays)

        If f.ShowDialog = DialogResult.OK Then
            If Not r Then
                If ExpReg.Registered Then
                    MessageBox.Show("Congratulations. You are now fully registered." & Chr(13) & Chr(10) & "Please restart the program and enjoy it!")

                    ' Persists the code under the user's name, where GetStarted reads it back on
                    ' the next start.
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If
    End Sub

#End Region

#Region "Additional functions"
    Private Function GetStatus() As Status
        ' Registered users return at once, without counting the click or touching the trial lock.
        If bRegistered Then
            Return Status.OK
        End If

        Count = Count + 1

        ' A Nothing username means GetStarted has not completed, so registration is loaded now and
        ' rechecked.
        If ExpReg.Username Is Nothing Then
            GetStarted()
            If bRegistered Then
                Return Status.OK
            End If
        End If

        Lock = New clsLock(cAppName, cSoftwareCode)

        Dim nbDays As Integer = cTrialDays - Lock.UsedDays

        ' A remaining count of zero still passes: with 30 trial days, 30 used gives 0 and OK,
        ' while 31 used gives -1 and NotOK.
        If nbDays >= 0 Then
            Return Status.OK
        End If

        ' After expiry the trial form is shown on every Go click and the action is refused.
        Dim f As New FormTrial(ExpReg, cAppName, cSoftwareCode, cTrialDays, cAppKey)
        f.ShowDialog()

        Return Status.NotOK

    End Function


#End Region

End Module
