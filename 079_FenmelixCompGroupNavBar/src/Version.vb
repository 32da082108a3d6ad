' Runs a plugin's entry point that, each time a company or group view is activated, checks a
' per-user registration code kept in the registry, shows a trial dialog when that code is not
' valid, and then loads the matching navigation bar according to registry settings. Module-level
' state (the host application reference, the registry key, the per-view first-time flags and the
' cached menu bar) is set by LaunchIt and then read by the menu-hook and lookup helpers, so
' LaunchIt must run before any of them. Clicking a hooked Lookup submenu item subscribes a
' one-shot view-changed handler that switches the resulting list view to its detail view. The
' supporting classes wrap file-path helpers, record encrypted first-run and last-run dates in two
' registry locations and reject a clock set back, derive the expected registration code from the
' user name, and encrypt strings with Triple DES.
Imports Act.Framework
Imports Act.Framework.CoreObjects
Imports Act.Framework.DB
Imports Act.Framework.Objects

Module Module1
    Public ACTAPP As Act.UI.ActApplication
    ''' <summary>
    ''' The arguments are offset 1, an 11-character code, 1 unchecked position, the order list and
    ''' the fill string. That leaves 10 characters derived from the user name, and the single "?" in
    ''' the order list marks the position that is never compared.
    ''' </summary>
    Public ExpReg As New FenmelixRegistrationInfo(1, 11, 1, "7,10,5,1,4,2,?,3,6,8,9", "NAVIGATIONBAR")

    Public Key As Microsoft.Win32.RegistryKey
    Public ex As Exception
    Public sDatabasePath As String
    Public sCurrentUserName As String
    Private sPassWord As String
    Public fACTdbFile As FileInfoExt
    Private WithEvents MenuITem As DevComponents.DotNetBar.ButtonItem
    Public Bug As Boolean
    Public MenuBar As DevComponents.DotNetBar.Bar

#Region " CONSTANTES"
    Public cAppName As String = "Navigation Bar for Companies-Groups"
    ''' <summary>
    ''' This path and the key below are computed once, when the module is first touched, from the
    ''' host's startup folder and the application name.
    ''' </summary>
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\" & cAppName
    Public cAppVersion As String = "5.2.0"
    Public cSoftwareCode As String = "NAV"
    Public cTrialDays As Integer = 21
    ''' <summary>
    ''' The root HKCU key: the "\Registration" subkey holds one code per logon name, and "\Settings"
    ''' holds the Enable and Menus flags read by LaunchIt.
    ''' </summary>
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
#End Region

    Public Enum View
        Company
        [Group]
    End Enum

#Region " VARIABLES "
    ''' <summary>
    ''' Each first-time flag is cleared after that view's first load, so stale bars are removed and
    ''' menu handlers are attached only once per session for that view.
    ''' </summary>
    Private bGroupFirstTime As Boolean = True
    Private bCompanyFirstTime As Boolean = True
    ''' <summary>
    ''' Set only on the trial-dialog path. When the stored code is valid, it stays False and the
    ''' registry check repeats on every LaunchIt call.
    ''' </summary>
    Private bAlreadyDisplayed As Boolean = False
    ''' <summary>
    ''' Both icons are read from resources embedded in this assembly when the module initialises.
    ''' </summary>
    Public icoChecked As System.Drawing.Icon = New System.Drawing.Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Fenmelix.CompGroupNavBar.Checked.ico"))
    Public icoUnchecked As System.Drawing.Icon = New System.Drawing.Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Fenmelix.CompGroupNavBar.Unchecked.ico"))
#End Region

#Region " ACTIVATION "
    Public Sub LaunchIt(ByVal ACTAPPL As Act.UI.ActApplication, ByVal View As View)
        ' Removing the handlers before adding them keeps repeated LaunchIt calls from stacking
        ' duplicate exception handlers. Removing a handler that was never added has no effect.
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        RemoveHandler Application.ThreadException, AddressOf GlobalExceptionControl
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        AddHandler Application.ThreadException, AddressOf GlobalExceptionControl
        ACTAPP = ACTAPPL

        If Not bAlreadyDisplayed Then
            ExpReg.Username = ACTAPP.ActFramework.CurrentUser.UserLogOn
            Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ' A missing registry value yields Nothing, which CheckRegistration treats as
            ' unregistered.
            ExpReg.RegCode = Key.GetValue(ExpReg.Username)

            If Not ExpReg.Registered Then
                Dim FormTrial As New FormTrial(ExpReg, cAppName, cSoftwareCode, cTrialDays, cAppKey)

                ' If the trial dialog is cancelled, both bars are removed and the method returns.
                ' Because the flag is now set, later calls skip this whole registration block.
                If FormTrial.ShowDialog <> DialogResult.OK Then
                    RemoveCompanyBar(True)
                    RemoveGroupBar(True)
                    bAlreadyDisplayed = True
                    Exit Sub
                End If

                bAlreadyDisplayed = True
            End If
        End If

        ' Enable and Menus default to "1" when absent, so a fresh install shows the bar and hooks
        ' the menus.
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Settings")

        If View = View.Group Then
            ' On the first activation of the view, any existing group bar is removed before Load
            ' runs. Load receives the first-time flag so it can tell a first build from a refresh.
            If bGroupFirstTime Then RemoveGroupBar(False)
            If Key.GetValue("Enable", "1") = "1" Then
                modGroupNavBar.Load(bGroupFirstTime)
                ' The nested single-line If means the menus are hooked only when it is the first
                ' time and Menus is "1".
                If bGroupFirstTime Then If Key.GetValue("Menus", "1") = "1" Then AddHandlerToGroupLookupMenus()
                bGroupFirstTime = False
            End If
        ElseIf View = View.Company Then
            If bCompanyFirstTime Then RemoveCompanyBar(False)
            If Key.GetValue("Enable", "1") = "1" Then
                modCompanyNavBar.Load(bCompanyFirstTime)
                If bCompanyFirstTime Then If Key.GetValue("Menus", "1") = "1" Then AddHandlerToCompanyLookupMenus()
                bCompanyFirstTime = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks the menu bar's Lookup item, then its group submenu, and attaches AddGroupFlag to items
    ''' whose names contain one of three fragments. Names are matched by substring. If no menu bar
    ''' is found, nothing is hooked.
    ''' </summary>
    Private Sub AddHandlerToGroupLookupMenus()
        If MenuBar Is Nothing Then MenuBar = GetMenuBar()
        If MenuBar Is Nothing = False Then
            Dim I1 As Integer
            Dim I2 As Integer
            Dim I3 As Integer
            Dim menu As DevComponents.DotNetBar.ButtonItem
            Dim SubMenu1 As DevComponents.DotNetBar.ButtonItem
            Dim SubMenu2 As DevComponents.DotNetBar.ButtonItem
            Dim Compteur As Integer
            For I1 = 0 To MenuBar.Items.Count - 1
                menu = MenuBar.Items(I1)
                If menu.Name.IndexOf("menu/lookup") > -1 Then
                    For I2 = 0 To menu.SubItems.Count - 1
                        SubMenu1 = menu.SubItems(I2)
                        If SubMenu1.Name.IndexOf("lookup/group") > -1 Then
                            For I3 = 0 To SubMenu1.SubItems.Count - 1
                                ' The counter is tested before each item, so once three items are
                                ' hooked the method leaves all three loops at once.
                                If Compteur = 3 Then Exit Sub
                                SubMenu2 = SubMenu1.SubItems(I3)
                                If (SubMenu2.Name.IndexOf("group/all") > -1) OrElse (SubMenu2.Name.IndexOf("group/name") > -1) OrElse (SubMenu2.Name.IndexOf("group/other") > -1) Then
                                    AddHandler SubMenu2.Click, AddressOf AddGroupFlag
                                    Compteur += 1
                                End If
                            Next
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same walk as the group version, but under the companies submenu, with eight name fragments
    ''' and a limit of eight hooked items.
    ''' </summary>
    Private Sub AddHandlerToCompanyLookupMenus()
        If MenuBar Is Nothing Then MenuBar = GetMenuBar()
        If MenuBar Is Nothing = False Then
            Dim I1 As Integer
            Dim I2 As Integer
            Dim I3 As Integer
            Dim menu As DevComponents.DotNetBar.ButtonItem
            Dim SubMenu1 As DevComponents.DotNetBar.ButtonItem
            Dim SubMenu2 As DevComponents.DotNetBar.ButtonItem
            Dim Compteur As Integer
            For I1 = 0 To MenuBar.Items.Count - 1
                menu = MenuBar.Items(I1)
                If menu.Name.IndexOf("menu/lookup") > -1 Then
                    For I2 = 0 To menu.SubItems.Count - 1
                        SubMenu1 = menu.SubItems(I2)
                        If SubMenu1.Name.IndexOf("lookup/companies") > -1 Then
                            For I3 = 0 To SubMenu1.SubItems.Count - 1
                                If Compteur = 8 Then Exit Sub
                                SubMenu2 = SubMenu1.SubItems(I3)
                                If (SubMenu2.Name.IndexOf("companies/all") > -1) OrElse (SubMenu2.Name.IndexOf("companies/city") > -1) OrElse (SubMenu2.Name.IndexOf("companies/name") > -1) OrElse (SubMenu2.Name.IndexOf("companies/other") > -1) OrElse (SubMenu2.Name.IndexOf("companies/phone") > -1) OrElse (SubMenu2.Name.IndexOf("companies/state") > -1) OrElse (SubMenu2.Name.IndexOf("companies/zip") > -1) OrElse (SubMenu2.Name.IndexOf("companies/idstatus") > -1) Then
                                    AddHandler SubMenu2.Click, AddressOf AddCompanyFlag
                                    Compteur += 1
                                End If
                            Next
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' A click only arms CatchGroupLookup for the next view change. Each click adds one
    ''' subscription, and each run of the handler removes one.
    ''' </summary>
    Private Sub AddGroupFlag(ByVal sender As Object, ByVal e As EventArgs)
        AddHandler ACTAPP.CurrentViewChanged, AddressOf CatchGroupLookup
    End Sub

    Private Sub AddCompanyFlag(ByVal sender As Object, ByVal e As EventArgs)
        AddHandler ACTAPP.CurrentViewChanged, AddressOf CatchCompanyLookup
    End Sub

    ''' <summary>
    ''' One-shot handler: on the next view change it opens the detail view if the company list view
    ''' is now current, then unsubscribes whichever view appeared.
    ''' </summary>
    Private Sub CatchCompanyLookup(ByVal sender As Object, ByVal e As System.EventArgs)
        If ACTAPP.CurrentViewName = "Act.UI.ICompanyListView" Then ACTAPP.UICompanyManager.ShowDetailView()
        RemoveHandler ACTAPP.CurrentViewChanged, AddressOf CatchCompanyLookup
    End Sub

    ''' <summary>
    ''' Group counterpart of CatchCompanyLookup, keyed on the group list view name.
    ''' </summary>
    Private Sub CatchGroupLookup(ByVal sender As Object, ByVal e As System.EventArgs)
        If ACTAPP.CurrentViewName = "Act.UI.IGroupListView" Then ACTAPP.UIGroupManager.ShowDetailView()
        RemoveHandler ACTAPP.CurrentViewChanged, AddressOf CatchGroupLookup
    End Sub
#End Region

    ''' <summary>
    ''' Shows the error form only when the exception text, including its stack trace, contains the
    ''' plugin's namespace marker (case-insensitive). Errors from the host that do not pass through
    ''' this plugin are left alone.
    ''' </summary>
    Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = CType(e.ExceptionObject, Exception)
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim FormError As New FormError(cAppName, cAppVersion, "Unhandled Exception" + Chr(13) + ex.ToString)
            FormError.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Same filter as UnhandledException, applied to exceptions raised on the UI thread.
    ''' </summary>
    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Dim ex As Exception = t.Exception
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim FormError As New FormError(cAppName, cAppVersion, "Global Exception" + Chr(13) + ex.ToString)
            FormError.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the two global handlers, this always shows the error form.
    ''' </summary>
    Public Sub Report_Error(ByVal ex As System.Exception)
        Dim FormError As New FormError(cAppName, cAppVersion, ex.ToString)
        FormError.ShowDialog()
    End Sub

    ''' <summary>
    ''' Looks for a DockSite named barTopDockSite among the host's top-level controls, then for a
    ''' Bar named "Connected Menus" inside it. If neither match is found, the function falls through
    ''' and returns Nothing.
    ''' </summary>
    Public Function GetMenuBar() As DevComponents.DotNetBar.Bar
        Dim ctl1 As Control
        For Each ctl1 In ACTAPP.Controls
            If TypeOf (ctl1) Is DevComponents.DotNetBar.DockSite Then
                If ctl1.Name = "barTopDockSite" Then
                    Dim ctl2 As Control
                    For Each ctl2 In ctl1.Controls
                        If TypeOf (ctl2) Is DevComponents.DotNetBar.Bar Then
                            If ctl2.Name = "Connected Menus" Then
                                Return ctl2
                            End If
                        End If
                    Next
                End If
            End If
        Next
    End Function
End Module

''' <summary>
''' Thin wrapper over FileInfo that adds name and drive-letter helpers.
''' </summary>
Public Class FileInfoExt
    Private m_fFile As System.IO.FileInfo

    Public Sub New(ByVal File As String)
        m_fFile = New System.IO.FileInfo(File)
    End Sub

    Public ReadOnly Property CoreFileName() As String
        Get
            ' Example: "C:\Data\Db.pad" minus "C:\Data" gives "\Db.pad". Dropping ".pad" leaves
            ' "\Db", and removing the separator gives "Db".
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            Return sName.Replace(GetFolderSeparator(m_fFile.DirectoryName), "")
        End Get
    End Property

    Public Sub Delete()
        m_fFile.Delete()
    End Sub

    Public ReadOnly Property Exists() As Boolean
        Get
            Return m_fFile.Exists()
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_fFile.Name
        End Get
    End Property

    ''' <summary>
    ''' Returns the bare file name without folder or extension, the same value as CoreFileName.
    ''' </summary>
    Public ReadOnly Property ToString() As String
        Get
            Return Me.CoreFileName
        End Get
    End Property

    Public ReadOnly Property Extension() As String
        Get
            Return m_fFile.Extension
        End Get
    End Property

    Public ReadOnly Property Fullname() As String
        Get
            Return m_fFile.FullName
        End Get
    End Property

    Public ReadOnly Property DirectoryName() As String
        Get
            Return m_fFile.DirectoryName
        End Get
    End Property

    ''' <summary>
    ''' Takes the first character when the path contains a colon. A UNC path takes the empty branch
    ''' and returns Nothing.
    ''' </summary>
    Public ReadOnly Property GetDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else
                ' le fichier est en UNC
            End If
        End Get
    End Property

    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Substring(2) drops the drive letter and colon, so "C:\Data\Db.pad" becomes
                ' "\Data\Db.pad".
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns "/" if the path contains any forward slash, otherwise "\".
    ''' </summary>
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        If InStr(Path, "/") > 0 Then
            Return "/"
        Else
            Return "\"
        End If
    End Function
End Class

''' <summary>
''' Tracks trial use through two encrypted date values stored in separate HKCU locations. The
''' constructor validates and updates them on every instantiation, and throws RegistrationException
''' when they are inconsistent or the clock has gone backwards.
''' </summary>
Public Class clsLock

    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    Private m_bLocked As String = CStr(True)

    Private sKey As String
    Private KeyLastRun As Microsoft.Win32.RegistryKey
    Private sKeyFirstRun As String
    Private KeyFirstRun As Microsoft.Win32.RegistryKey
    Private sFirstRunString As String
    Private sLastRunString As String

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        ' Value names are themselves encrypted. Since the key and IV are fixed, the same software
        ' code always yields the same pair of names, and different codes get separate pairs.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKey)
        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        ' A missing value reads as Nothing, which equals "". Four cases follow: neither value
        ' present means a first run and both are written; only last-run present is rejected; both
        ' present means a clock check and then an update; only first-run present is rejected.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Dim eException As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw eException
            End If

            WriteFirstRun()
            WriteCurrentDate()
        Else
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Dim LastRun As Date = GetLastRunDate()

                ' A stored last-run time later than now means the clock was moved back since the
                ' previous run.
                If LastRun > Now Then
                    Dim eException As New RegistrationException("The computer clock was set back.")
                    Throw eException
                End If

                ' Refreshing last-run on every successful construction makes LastRunDate and
                ' UsedDays reflect the current run.
                WriteCurrentDate()
            Else
                Dim eException As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw eException
            End If
        End If
    End Sub

    Public ReadOnly Property LastRunDate() As Date
        Get
            Return GetLastRunDate()
        End Get
    End Property

    ''' <summary>
    ''' Whole days between first run and last run. Because the constructor just stored now as the
    ''' last run, a first run on day 0 with the current day 21 gives 21.
    ''' </summary>
    Public ReadOnly Property UsedDays() As Integer
        Get
            Return DateDiff(DateInterval.Day, Me.FirstRunDate, Me.LastRunDate)
        End Get
    End Property

    Private Sub WriteCurrentDate()
        ' Dates are stored as Now.ToString and parsed back with CDate, both using the current
        ' culture.
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Public ReadOnly Property FirstRunDate() As Date
        Get
            Return CDate(Crypto.DecryptString(KeyFirstRun.GetValue(sFirstRunString)))
        End Get
    End Property

    ''' <summary>
    ''' When no last-run value exists, the function returns the default Date value.
    ''' </summary>
    Private Function GetLastRunDate() As Date
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            Return CDate(Crypto.DecryptString(KeyLastRun.GetValue(sLastRunString)))
        End If
    End Function

    Public Property isLocked() As Boolean
        Get
            Return m_bLocked
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = Value
        End Set
    End Property

End Class

''' <summary>
''' Distinguishes trial-protection failures raised by clsLock from other exceptions.
''' </summary>
Public Class RegistrationException
    Inherits ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class

''' <summary>
''' Holds a user name and an entered code, and recomputes the expected code from the name using the
''' offset, length, order and fill settings given to the constructor.
''' </summary>
Public Class FenmelixRegistrationInfo

    Private m_sUsername As String
    Private m_iDigits As Integer
    Private m_sCode As String
    Private m_iUselessDigits As Integer
    Private m_iOffset As Integer
    Private m_sOrder As String
    Private m_sFillString As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String)
        m_iOffset = Offset
        m_iDigits = TotalDigits
        m_iUselessDigits = UselessDigits
        m_sFillString = FillString
        m_sOrder = Order
    End Sub

    Public Property Username() As String
        Get
            Return m_sUsername
        End Get
        Set(ByVal Value As String)
            m_sUsername = Value
        End Set
    End Property

    ''' <summary>
    ''' Recomputed on every read, so Username and RegCode must both be set first.
    ''' </summary>
    Public ReadOnly Property Registered() As Boolean
        Get
            Return CheckRegistration()
        End Get
    End Property

    Public Property RegCode() As String
        Get
            Return m_sCode
        End Get
        Set(ByVal Value As String)
            m_sCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Rejects a Nothing code or one whose length is not the total digit count. Otherwise it
    ''' lowercases ASCII A-Z, drops spaces, pads with the fill string, cuts the result to total
    ''' minus unchecked digits, and turns each character into one digit.
    ''' </summary>
    Private Function CheckRegistration() As Boolean

        If m_sCode Is Nothing Then
            Return False
        ElseIf m_sCode.Length <> m_iDigits Then
            Return False
        Else

            Dim i As Integer
            Dim iLength As Integer
            Dim c As Char
            Dim sControl As String
            Dim sCode As String
            Dim sEntered As String

            For i = 0 To Me.m_sUsername.Length - 1
                c = CChar(Me.m_sUsername.Substring(i, 1))

                If CStr(c) <> " " Then
                    ' Only codes 65-90 (A-Z) are shifted to lowercase. Every other non-space
                    ' character is kept as is.
                    If Microsoft.VisualBasic.Asc(c) > 64 AndAlso Microsoft.VisualBasic.Asc(c) < 91 Then
                        sControl = sControl & Microsoft.VisualBasic.Chr((Microsoft.VisualBasic.Asc(c) + 32))
                    Else
                        sControl = sControl & c
                    End If
                End If
            Next

            iLength = Me.m_iDigits - Me.m_iUselessDigits

            If sControl.Length < iLength Then
                ' The fill string is appended once, then the result is cut to exactly iLength
                ' characters.
                sControl = sControl & Me.m_sFillString
            End If

            sControl = sControl.Substring(0, iLength)

            Dim iAsc As Integer
            Dim iDigit As Integer
            Dim sDigit() As String

            ReDim sDigit(iLength - 1)

            For i = 0 To iLength - 1
                iAsc = Microsoft.VisualBasic.Asc(sControl.Substring(i, 1))
                iDigit = iAsc - Me.m_iOffset
                ' Keeps the last decimal digit of the character code minus the offset. Example:
                ' "a" is 97, minus 1 is 96, which gives "6".
                sDigit(i) = iDigit.ToString.Substring(iDigit.ToString.Length - 1, 1)
            Next i

            Dim sOrder() As String
            sOrder = Me.m_sOrder.Split(New Char() {","c})

            ' Each order entry is a 1-based index into sDigit. The first entry "7" puts the
            ' seventh derived digit first.
            For i = 0 To sOrder.GetUpperBound(0)
                If sOrder(i) = "?" Then
                    sCode = sCode & "?"
                Else
                    sCode = sCode & sDigit(CInt(CDbl(sOrder(i)) - 1))
                End If
            Next i

            ' Builds the entered side position by position, putting "?" wherever the order has
            ' "?". Whatever character the user typed at that position is therefore ignored in the
            ' comparison.
            For i = 0 To sOrder.GetUpperBound(0)
                If sOrder(i) = "?" Then
                    sEntered = sEntered & "?"
                Else
                    sEntered = sEntered & Me.m_sCode.Substring(i, 1)
                End If
            Next i

            Return sCode = sEntered

        End If

    End Function

End Class

''' <summary>
''' Triple DES helper. A single shared provider, with its key and IV set in the shared constructor,
''' serves every method, so identical input always produces identical output.
''' </summary>
Public Class Crypto

    Private Shared mProvider As New System.Security.Cryptography.TripleDESCryptoServiceProvider
    Shared Sub New()
        mProvider.Key = New Byte() _
           {1, 2, 3, 4, _
            5, 6, 7, 8, _
            9, 10, 11, 12, _
            13, 14, 15, 16}
        mProvider.IV = New Byte() {56, 232, 13, 47, 109, 102, 87, 211}
    End Sub

    ''' <summary>
    ''' Copies byte by byte until BinaryReader.ReadByte throws at end of stream. The Catch then
    ''' writes the final padded block, so that exception is the normal loop exit.
    ''' </summary>
    Public Sub EncryptFile(ByVal PlainFilePath As String, ByVal EncryptedFilePath As String)
        Dim Transform As System.Security.Cryptography.ICryptoTransform = mProvider.CreateEncryptor()
        Dim oPlainFile As New System.IO.BinaryReader(System.IO.File.OpenRead(PlainFilePath))
        Dim oFileStream As System.IO.FileStream = System.IO.File.OpenWrite(EncryptedFilePath)
        Dim oEncryptedFile As New System.Security.Cryptography.CryptoStream(oFileStream, Transform, System.Security.Cryptography.CryptoStreamMode.Write)
        Dim MyByte As System.Byte
        Try
            Do
                MyByte = oPlainFile.ReadByte
                oEncryptedFile.WriteByte(MyByte)
            Loop
        Catch
            oEncryptedFile.FlushFinalBlock()
            oEncryptedFile.Flush()
        End Try
        oEncryptedFile.Close()
        oPlainFile.Close()
    End Sub

    ''' <summary>
    ''' Same pattern in reverse: reading stops when ReadByte throws at the end of the decrypted
    ''' stream.
    ''' </summary>
    Public Sub DecryptFile(ByVal EncryptedFilePath As String, ByVal DecryptedFilePath As String)
        Dim Transform As System.Security.Cryptography.ICryptoTransform = mProvider.CreateDecryptor
        Dim oEncryptedFile As New System.Security.Cryptography.CryptoStream(System.IO.File.OpenRead(EncryptedFilePath), Transform, System.Security.Cryptography.CryptoStreamMode.Read)
        Dim oBinRead As New System.IO.BinaryReader(oEncryptedFile)
        Dim oBinWriteClear As New System.IO.BinaryWriter(System.IO.File.OpenWrite(DecryptedFilePath))
        Dim MyByte As System.Byte
        Try
            Do
                MyByte = oBinRead.ReadByte
                oBinWriteClear.Write(MyByte)
            Loop
        Catch
            oBinWriteClear.Flush()
        End Try
        oBinWriteClear.Close()
        oBinRead.Close()
    End Sub

    Public Shared Function EncryptString(ByVal AString As String) As String
        ' Nothing also compares equal to String.Empty here, so it is returned unchanged too.
        If AString = String.Empty Then Return AString
        Dim Result() As Byte
        Dim oMemoryStream As System.IO.MemoryStream
        Dim oTransform As System.Security.Cryptography.ICryptoTransform = _
           mProvider.CreateEncryptor
        Dim oCryptoStream As System.Security.Cryptography.CryptoStream
        Dim oStreamWriter As System.IO.StreamWriter
        Try
            oMemoryStream = New System.IO.MemoryStream
            Try
                oCryptoStream = New _
                   System.Security.Cryptography.CryptoStream(oMemoryStream, _
                   oTransform, System.Security.Cryptography.CryptoStreamMode.Write)
                Try
                    oStreamWriter = New System.IO.StreamWriter(oCryptoStream)
                    oStreamWriter.Write(AString)
                    oStreamWriter.Flush()
                    oCryptoStream.FlushFinalBlock()
                    oMemoryStream.Position = 0
                    ' ReDim with the length as upper bound makes the array one byte longer than
                    ' the ciphertext, so the Base64 text carries a trailing zero byte.
                    ' DecryptString skips that last byte, so the two methods must be changed
                    ' together.
                    ReDim Result(CType(oMemoryStream.Length, Integer))
                    oMemoryStream.Read(Result, 0, CType(oMemoryStream.Length, Integer))

                    Return Convert.ToBase64String(Result, 0, Result.Length)
                Finally
                    oStreamWriter.Close()
                End Try
            Finally
                oCryptoStream.Close()
            End Try
        Finally
            oMemoryStream.Close()
        End Try
    End Function

    Public Shared Function DecryptString(ByVal AString As String) As String
        ' Empty or Nothing input is returned unchanged, mirroring EncryptString.
        If AString = String.Empty Then Return AString
        Dim Result() As Byte
        Result = Convert.FromBase64String(AString)
        Dim oMemoryStream As System.IO.MemoryStream
        Dim oCryptoStream As System.Security.Cryptography.CryptoStream
        Dim Size As Integer
        Dim oTransform As System.Security.Cryptography.ICryptoTransform
        Dim i As Integer
        Dim StrResult As String
        Try
            oMemoryStream = New System.IO.MemoryStream
            Try
                oTransform = mProvider.CreateDecryptor
                oCryptoStream = New System.Security.Cryptography.CryptoStream(oMemoryStream, _
                   oTransform, System.Security.Cryptography.CryptoStreamMode.Write)
                ' Length - 1 drops the extra trailing byte that EncryptString appends.
                oCryptoStream.Write(Result, 0, Result.Length - 1)
                oCryptoStream.FlushFinalBlock()
                oMemoryStream.Position = 0

                Size = CType(oMemoryStream.Length, Integer)
                ReDim Result(Size - 1)
                oMemoryStream.Read(Result, 0, Size)
                ' Each decrypted byte becomes one character through Chr, so only text written as
                ' single-byte characters comes back as it was encrypted.
                For i = 0 To Size - 1
                    StrResult = StrResult & Chr(Result(i))
                Next
                Return StrResult
            Finally
                oCryptoStream.Close()
            End Try
        Finally
            oMemoryStream.Close()
        End Try
    End Function

    ''' <summary>
    ''' ROT13: A-Z and a-z move 13 places with wraparound, and every other character passes through.
    ''' Applying it twice restores the input. Example: "N" is 78, plus 13 is 91, which wraps to 65,
    ''' "A".
    ''' </summary>
    Public Function EncryptDecryptRot13(ByVal sInputText As String) As String
        Dim Count As Integer
        Dim sOutPutText As String
        Dim sNumber As String

        For Count = 1 To sInputText.Length
            sNumber = CStr(Asc(Mid(sInputText, Count, 1)))
            If CInt(sNumber) >= 65 And CInt(sNumber) < 91 Then
                sNumber = CStr(CInt(sNumber) + 13)
                If CInt(sNumber) >= 91 Then sNumber = CStr(CInt(sNumber) - 26)
                sOutPutText = sOutPutText & Chr(CInt(sNumber))
            ElseIf CInt(sNumber) >= 97 And CInt(sNumber) < 123 Then
                sNumber = CStr(CInt(sNumber) + 13)
                If CInt(sNumber) >= 123 Then sNumber = CStr(CInt(sNumber) - 26)
                sOutPutText = sOutPutText & Chr(CInt(sNumber))
            Else
                sOutPutText = sOutPutText & Chr(CInt(sNumber))
            End If
        Next

        Return sOutPutText
    End Function

End Class
