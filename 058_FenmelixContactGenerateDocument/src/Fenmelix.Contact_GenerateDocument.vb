' Provides a button for a layout designer whose right-click menu opens a user's manual or an
' About/registration dialog, along with the licensing helpers that dialog depends on. Registration
' is decided by the serial checks in clsLanlerex or clsRegBySerialNumber, or by
' FenmelixRegistrationInfo comparing digits derived from the user name with a stored code. Failing
' those, clsLock counts trial days from encrypted first-run and last-run timestamps kept in the
' current user's registry, with Crypto doing the encryption. MyControlDesigner and
' clsFileNameEditor both set the Template path through a file dialog that starts in the registry's
' TemplatesPath folder. GetStatus runs lazily on the first About click, before CurrentStatus is
' handed to the dialog.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports System.IO
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports Act.Shared.ComponentModel
Imports Microsoft.Win32


''' <summary>
''' Wraps one FileInfo built in the constructor. FileInfo caches its state, and nothing here calls
''' Refresh, so Exists reports what was true on first query.
''' </summary>
Public Class FileInfoExt
	Private m_fFile As System.IO.FileInfo
	
	Public Sub New(ByVal File As String)
		
		m_fFile = New System.IO.FileInfo(File)
		
	End Sub
	
	Public ReadOnly Property CoreFileName() As String
		Get
			
			' Strips the directory, then the extension, then the separator, e.g.
			' "C:\Docs\Letter.tpl" becomes "\Letter.tpl", then "\Letter", then "Letter".
			Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
			If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
			Return sName.Replace(GetFolderSeparator(m_fFile.DirectoryName), "")
			
		End Get
	End Property
	
	Public Sub Delete()
		
		m_fFile.Delete()
		
	End Sub
	
	Public Readonly Property Exists() As Boolean
		Get
			Return m_fFile.Exists
		End Get
	End Property
	
	Public ReadOnly Property Name() As String
		Get
			Return m_fFile.Name
		End Get
	End Property
	
	''' <summary>
	''' Returns the bare name from CoreFileName rather than the full path.
	''' </summary>
	Public ReadOnly Property ToString() As String
		Get
			Return CoreFileName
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
	
	Public Readonly Property GetDriveLetter() As String
		Get
			' The drive letter is taken as the first character of any path containing a colon,
			' e.g. "D:\x.tpl" gives "D".
			If m_fFile.FullName.IndexOf(":") > -1 Then
				Return m_fFile.FullName.Substring(0, 1)
			Else
			End If
		End Get
	End Property
	
	Public Readonly Property FullNameWithoutDriveLetter() As String
		Get
			If m_fFile.FullName.IndexOf(":") > -1 Then
				' Drops the two characters "X:", so "D:\Docs\a.tpl" becomes "\Docs\a.tpl"; paths
				' without a colon are returned unchanged.
				Return m_fFile.FullName.Substring(2)
			Else
				Return m_fFile.FullName
			End If
		End Get
	End Property
	
End Class


Namespace CustomComponent

''' <summary>
''' The attributes attach MyControlDesigner for design time and register the button as a custom
''' toolbox item; at run time it only reacts to right-clicks.
''' </summary>
<DesignerAttribute(GetType(MyControlDesigner))> _
<CustomControl(True)> _
<ToolboxItemFilterAttribute("Standard")> _
<LayoutToolboxItemFriendlyNameAttribute()> _
Public Class ContactGenerateDocument
	Inherits System.Windows.Forms.Button
	
	Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
	Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
	Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
	Public ReadOnly Property version() As String
		Get
			Return cAppVersion
		End Get
	End Property
	''' <summary>
	''' Set only through the Template property, which the designer verb and the property-grid editor
	''' both fill.
	''' </summary>
	Private m_Template As String
	Private bRegistered As Boolean
	''' <summary>
	''' A new clsLock is built on each use, and building one rewrites the last-run timestamp.
	''' </summary>
	Private Lock As clsLock
	Public Enum Status
		NotChecked
		OK
		NotOK
	End Enum
	''' <summary>
	''' Starts as NotChecked, the enum's first member, and is computed once by GetStatus on the
	''' first About click.
	''' </summary>
	Private CurrentStatus As Status
    Private bAlreadyDisplayed As Boolean = False

    Sub New()
        MyBase.new()
    End Sub

    
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Contact GenerateDocument"
        End Get
    End Property

    <DescriptionAttribute("Template to use to generate the document."), _
    CategoryAttribute("Behavior"), _
    EditorAttribute(GetType(clsFileNameEditor), GetType(UITypeEditor))> Public Property Template() As String
        Get
            Return m_Template
        End Get
        Set(ByVal Value As String)
            m_Template = Value
        End Set
    End Property

#Region "Menu"
    ''' <summary>
    ''' The previous menu is disposed and a fresh one is built on every right-click, so each new
    ''' item gets exactly one Click handler.
    ''' </summary>
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        mnuSep = New System.Windows.Forms.MenuItem
        mnuAbout = New System.Windows.Forms.MenuItem
        mnuManual = New System.Windows.Forms.MenuItem
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuManual, mnuSep, mnuAbout})
        '
        'mnuManual
        '
        mnuManual.Index = 0
        mnuManual.Text = "User's manual"
        '
        'mnuSep
        '
        mnuSep.Index = 1
        ' WinForms draws a menu item whose text is "-" as a separator line.
        mnuSep.Text = "-"
        '
        'mnuAbout
        '
        mnuAbout.Index = 2
        mnuAbout.Text = "About..."
        '
        AddHandler mnuManual.Click, AddressOf ShowManual
        AddHandler mnuAbout.Click, AddressOf Register
        Me.ContextMenu1.Show(Me, New Point(e.X, e.Y))

    End Sub
    Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Process.Start opens the PDF with whatever application is associated with it; a
            ' missing file or viewer throws, which the Catch turns into a message box.
            Process.Start(cAppPath & "\" & "Manual_" & "GeneralPack2006" & ".pdf")
        Catch SystemException As System.Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Status is computed once and then reused for every later About click.
        If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
        ' Serial-registered installs get the plain About dialog showing the serial; every other
        ' install goes through the trial and registration-code path below.
        If clsLanlerex.isRegBySerial() = True Then
            Dim feFinalVersion As New FormAboutReg(cAppName, cAppVersion, clsLanlerex.SerialNumber(cPluginKey))
            feFinalVersion.ShowDialog()
        Else
            Dim bCurrentRegistrationValue As Boolean
            Dim iRemainingDays As Integer
            bCurrentRegistrationValue = ExpReg.Registered
            bAlreadyDisplayed = True
            ' Remaining days are computed only when unregistered, otherwise they stay 0; e.g. with
            ' cTrialDays of 30 and 12 used days the dialog gets 18.
            If bCurrentRegistrationValue = False Then
                ' The clsLock constructor can throw RegistrationException, which is not caught in
                ' this method.
                Lock = New clsLock(cAppName, cSoftwareCode)
                iRemainingDays = cTrialDays - Lock.UsedDays
            End If
            Dim feVersion As New FormAboutReg(cAppName, cAppVersion, ExpReg, iRemainingDays, CurrentStatus)

            If feVersion.ShowDialog = DialogResult.OK Then
                If bCurrentRegistrationValue = False Then
                    ' ExpReg was passed to the dialog, so Registered is evaluated again here to
                    ' check whatever code it now holds.
                    If ExpReg.Registered Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart ACT! and enjoy your newly registered add-on!")
                        ' The code is stored as a value named after the user under the
                        ' Registration subkey, which is where GetStatus reads it back for the same
                        ' user.
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ' An empty code has the wrong length, so Registered stays False until a
                        ' new code is entered.
                        ExpReg.RegCode = ""
                    End If
                End If
            End If
        End If

    End Sub

#End Region
    ''' <summary>
    ''' Checks run in order: serial registration, then the stored per-user code when a database path
    ''' is set, then the trial period.
    ''' </summary>
    Private Function GetStatus() As Status
        ' Called before the checks that read sDatabasePath and sCurrentUserName.
        Initialize_DBData()
        If clsLanlerex.isRegBySerial() Then
            If clsLanlerex.Registered(cPluginKey) Then
                Return Status.OK
            End If
        End If
        If sDatabasePath <> "" Then
            ExpReg.Username = sCurrentUserName
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ' When no value exists for this user, GetValue yields Nothing, and CheckRegistration
            ' returns False for a Nothing code.
            ExpReg.RegCode = CType(Key.GetValue(ExpReg.Username), String)
            If clsRegBySerialNumber.isRegBySerial() = True Then
                bRegistered = clsRegBySerialNumber.Registered()
            Else
                bRegistered = ExpReg.Registered
            End If
            If bRegistered = True Then
                Return Status.OK
            End If
            Lock = New clsLock(cAppName, cSoftwareCode)

            Dim iRemainingDays As Integer = cTrialDays - Lock.UsedDays

            ' The last trial day still counts as OK: with cTrialDays of 30, 30 used days give 0
            ' and OK, while 31 give -1 and NotOK.
            If iRemainingDays >= 0 Then
                Return Status.OK
            Else
                Return Status.NotOK
            End If

        End If
    End Function

    ''' <summary>
    ''' Only the right button opens the menu; a left click is left to normal button behaviour.
    ''' </summary>
    Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = MouseButtons.Right Then ShowMenu(sender, e)
    End Sub
End Class

End Namespace


''' <summary>
''' Tracks a trial period in two current-user registry keys. The constructor checks that both
''' timestamps agree and that the clock has not gone backwards, then records the current time as the
''' last run.
''' </summary>
Public Class clsLock
    ''' <summary>
    ''' m_bLocked holds the text form of a Boolean, converted with CStr and read back with CBool.
    ''' </summary>
    Private m_sSoftwareCode, m_sSoftwareName, m_bLocked As String
    Private sKey As String
    Private KeyLastRun As Microsoft.Win32.RegistryKey
    Private sKeyFirstRun As String
    Private KeyFirstRun As Microsoft.Win32.RegistryKey
    Private sFirstRunString As String
    Private sLastRunString As String

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_bLocked = CStr(True)
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName
        ' Value names are the encrypted form of "FirstRun" or "LastRun" plus the software code.
        ' Crypto uses a fixed key and IV, so the same name is produced on every run and the values
        ' can be found again.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)
        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)
        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)
        ' With Option Strict off, a missing value (Nothing) compares equal to "", so this branch
        ' means no first-run record exists.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            ' A last-run record with no first-run record is treated as tampering and raises
            ' RegistrationException.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                'They may have deleted the FirstRun key.
                Dim Ex As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw (Ex)
            End If
            ' First launch: both timestamps are written with the same current time.
            WriteFirstRun()
            WriteCurrentDate()
        Else
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Dim dLastRun As Date = GetLastRunDate()
                ' The last run is rewritten on every construction, so a clock earlier than the
                ' previous launch throws; e.g. a last run at 14:00 and a clock reading 13:00
                ' today.
                If dLastRun > Now Then
                    Dim Ex As New RegistrationException("The computer clock was set back.")
                    Throw (Ex)
                End If
                WriteCurrentDate()
            Else
                'They may have deleted the LastRun key.
                Dim Ex As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw (Ex)
            End If

        End If
    End Sub

    Public ReadOnly Property LastRunDate() As DateTime
        Get
            Return GetLastRunDate()
        End Get
    End Property
    ''' <summary>
    ''' DateDiff counts calendar-day boundaries, so a first run at 23:00 and a last run at 01:00 the
    ''' next day count as 1 day. Because the constructor has just written the current time, this
    ''' amounts to days elapsed up to now.
    ''' </summary>
    Public ReadOnly Property UsedDays() As Integer
        Get
            Return CInt(DateDiff(Microsoft.VisualBasic.DateInterval.Day, FirstRunDate, LastRunDate))
        End Get
    End Property

    ''' <summary>
    ''' Dates are stored with Now.ToString and read back with CDate, and both use the current
    ''' culture's date format.
    ''' </summary>
    Private Sub WriteCurrentDate()

        'Record last run time.
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
    End Sub
    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Public ReadOnly Property FirstRunDate() As DateTime
        Get
            Return CDate(Crypto.DecryptString(CStr(KeyFirstRun.GetValue(sFirstRunString))))
        End Get
    End Property

    Private Function GetLastRunDate() As DateTime
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            Return CDate(Crypto.DecryptString(CStr(KeyLastRun.GetValue(sLastRunString))))
        Else
            'They may have tampered with the registry.
        End If
    End Function

    Public Property isLocked() As Boolean
        Get
            Return CBool(m_bLocked)
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = CStr(Value)
        End Set
    End Property
End Class

''' <summary>
''' Thrown by clsLock when trial records are inconsistent or the clock is set back; the shown
''' callers do not catch it.
''' </summary>
Public Class RegistrationException
	Inherits ApplicationException
	Public Sub New(ByVal message As String)
		MyBase.New(message)
	End Sub
End Class


Namespace CustomComponent

Public Class MyControlDesigner
    Inherits LayoutControlDesigner

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub OnSetComponentDefaults()
        MyBase.OnSetComponentDefaults()
    End Sub
    ''' <summary>
    ''' These properties are removed from the designer's property list before the base filtering
    ''' runs, so they are neither shown nor serialized for this control.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)

        properties.Remove("ImageList")
        properties.Remove("ImageIndex")
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("Messenger")
        MyBase.PreFilterProperties(properties)

    End Sub
    ''' <summary>
    ''' A new verb collection is built on every read, holding one "Select Template" verb wired to
    ''' PickFile.
    ''' </summary>
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            Dim myVerbs As New System.ComponentModel.Design.DesignerVerbCollection
            Dim myVerb As New System.ComponentModel.Design.DesignerVerb("Select Template", New EventHandler(AddressOf PickFile))
            myVerbs.Add(myVerb)
            Return myVerbs
        End Get
    End Property
    ''' <summary>
    ''' Preselects the current template only if that file still exists, then starts the dialog in
    ''' the registry's TemplatesPath folder.
    ''' </summary>
    Private Sub PickFile(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctrContactGenerateDocument As ContactGenerateDocument = CType(MyBase.Control, ContactGenerateDocument)
        Dim fiExistingTemplate As FileInfo
        OpenFileDialog1 = New OpenFileDialog
        OpenFileDialog1.Filter = "ACT! Word Processor Template (*.tpl)|*.tpl|Microsoft Word 2000 or XP Templates (*.adt)|*.adt"
        If ctrContactGenerateDocument.Template <> "" Then
            fiExistingTemplate = New FileInfo(ctrContactGenerateDocument.Template)
            If fiExistingTemplate.Exists Then
                OpenFileDialog1.FileName = ctrContactGenerateDocument.Template
            End If
        End If
        OpenFileDialog1.Multiselect = False

        Try
            ' CreateSubKey creates the key when it is missing. A missing TemplatesPath value
            ' becomes an empty string, and any registry failure is swallowed so the dialog still
            ' opens.
            Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
            OpenFileDialog1.InitialDirectory = CStr(Key.GetValue("TemplatesPath"))
        Catch Ex As Exception
            'do nothing.
        End Try
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            ctrContactGenerateDocument.Template = OpenFileDialog1.FileName
            ' Notifies the design host that the component changed, so the new Template value is
            ' recorded.
            MyBase.RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If

    End Sub
End Class

End Namespace


Public Class clsFileNameEditor
	Inherits FileNameEditor
	Private Key As Microsoft.Win32.RegistryKey
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' FileNameEditor calls this before showing its dialog; the filter and start folder match the
    ''' ones PickFile uses.
    ''' </summary>
    Protected Overrides Sub InitializeDialog(ByVal OpenFileDialog As System.Windows.Forms.OpenFileDialog)
        OpenFileDialog.Filter = "ACT! Word Processor Template (*.tpl)|*.tpl|Microsoft Word 2000 or XP Templates (*.adt)|*.adt"
        ' Initiate the dialog's start up directory to the Templates path.
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        Try
            OpenFileDialog.InitialDirectory = CStr(Key.GetValue("TemplatesPath"))
        Catch Ex As Exception
            'do nothing.
        End Try
    End Sub
End Class

''' <summary>
''' Validates a registration code against the user name, using the offset, digit counts, order and
''' fill string given to the second constructor. The parameterless constructor leaves all of these
''' at zero or Nothing.
''' </summary>
Public Class FenmelixRegistrationInfo
    Public Sub New()
    End Sub
    Public Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String)

        MyBase.new()
        m_iOffset = Offset
        m_iDigits = TotalDigits
        m_iUselessDigits = UselessDigits
        m_sFillString = FillString
        m_sOrder = Order
    End Sub
    Private m_sUsername As String
    Public Property Username() As String
        Get
            Return m_sUsername
        End Get
        Set(ByVal Value As String)
            m_sUsername = Value
        End Set
    End Property
    Public ReadOnly Property Registered() As Boolean
        Get
            Return CheckRegistration()
        End Get
    End Property
    Private m_sCode As String
    Public Property RegCode() As String
        Get
            Return m_sCode
        End Get
        Set(ByVal Value As String)
            m_sCode = Value
        End Set
    End Property
    Private m_iDigits As Integer
    Private m_iUselessDigits As Integer
    Private m_iOffset As Integer
    Private m_sOrder As String
    Private m_sFillString As String
    ''' <summary>
    ''' Example: Offset 40, TotalDigits 4, UselessDigits 1, Order "2,?,1,3", user "Al B".
    ''' Normalizing gives "alb", whose codes minus 40 are 57, 68 and 58, giving digits "7","8","8".
    ''' Order yields "8?78", and code "8578" yields the same once its second character is replaced
    ''' by "?", so the code is accepted.
    ''' </summary>
    Private Function CheckRegistration() As Boolean
        Dim Z As Integer
        Dim s As String = Nothing
        Dim i As Integer
        Dim sTempUsername As String = Nothing
        Dim sTotalDigits As Integer

        Dim sa As String
        Dim sar() As String
        Dim sRevisedUsername As String
        Dim sVerify, VerifyOrder As String
        If m_sCode Is Nothing Then
            Return False
        End If
        ' The code length must equal TotalDigits, and this check runs before any work on the user
        ' name.
        If m_sCode.Length <> m_iDigits Then
            Return False
        End If

        ' Spaces are removed and ASCII A-Z are lowered by adding 32; every other character is kept
        ' as is.
        For Z = 0 To m_sUsername.Length - 1
            s = CChar(m_sUsername.Substring(Z, 1))
            If s <> " " Then
                If Asc(s) > 64 AndAlso Asc(s) < 91 Then
                    sTempUsername = sTempUsername & Chr(Asc(s) + 32)
                Else
                    sTempUsername = sTempUsername & s
                End If

            End If
        Next
        ' Only TotalDigits minus UselessDigits characters of the name contribute digits, and a
        ' name shorter than that is padded once with FillString.
        sTotalDigits = m_iDigits - m_iUselessDigits
        If sTempUsername.Length < sTotalDigits Then
            sTempUsername = sTempUsername & m_sFillString
        End If
        'Determine each digit in the registration code
        sTempUsername = sTempUsername.Substring(0, sTotalDigits)
        Dim sTempUsernameList(sTotalDigits - 1) As String
        For Z = 0 To sTotalDigits - 1
            i = (((Asc(sTempUsername.Substring(Z, 1))) - m_iOffset))
            ' Only the last decimal character is kept, so 68 gives "8" and a negative difference
            ' such as -3 gives "3".
            sTempUsernameList(Z) = i.ToString.Substring(i.ToString.Length - 1, 1)
        Next
        'Scramble
        sa = m_sOrder
        sar = sa.Split(","c)
        Dim y As Integer

        Dim w As Integer
        For y = 0 To sar.GetUpperBound(0)
            If sar(y) = "?" Then
                sRevisedUsername = sRevisedUsername & "?"
            Else
                ' Order entries are 1-based positions into the digit list; "?" marks a position in
                ' the code whose character is never compared.
                sRevisedUsername = sRevisedUsername & sTempUsernameList(CInt(CDbl(sar(y)) - 1))
            End If
        Next
        'Verify
        For w = 0 To sar.GetUpperBound(0)
            If sar(w) = "?" Then
                VerifyOrder = VerifyOrder & ("?")
            Else
                ' Code characters are read at position w of the order list, so the Order entry
                ' count must not exceed the code length.
                VerifyOrder = VerifyOrder & (m_sCode.Substring(w, 1))
            End If
        Next
        If sRevisedUsername = VerifyOrder Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

''' <summary>
''' TripleDES with a fixed key and IV assigned once in the shared constructor, so equal input always
''' gives equal output; clsLock depends on this to find its value names again.
''' </summary>
Public Class Crypto
 Shared mProvider As TripleDESCryptoServiceProvider

 Shared Sub New()
  mProvider = New TripleDESCryptoServiceProvider
  mProvider.Key = New Byte() {0, 1, 2, 3, 4, 5, 6, 7, _
   8, 9, 10, 11, 12, 13, 14, 15}
  mProvider.IV = New Byte() {0, 1, 2, 3, 4, 5, 6, 7}
 End Sub

 ''' <summary>
 ''' ReadByte throws at end of file, and the Catch treats that as the end of input and writes the
 ''' final padded block; any other read error ends the loop the same way.
 ''' </summary>
 Public Sub EncryptFile( _
 ByVal PlainFilePath As String, _
 ByVal EncryptedFilePath As String)

  Dim encryptor As ICryptoTransform = _
   mProvider. _
   CreateEncryptor()
  Dim input As BinaryReader = _
   New BinaryReader( _
   File.OpenRead(PlainFilePath))
  Dim output As FileStream = _
   File.Create(EncryptedFilePath)
  Dim cs As CryptoStream = _
   New CryptoStream( _
   output, _
   encryptor, _
   CryptoStreamMode.Write)
  Try
   Do
    Dim data As Byte = input.ReadByte
    cs.WriteByte(data)
   Loop
  Catch
   cs.FlushFinalBlock()
   cs.Flush()
  End Try
  cs.Close()
  input.Close()
 End Sub

 ''' <summary>
 ''' Decrypted bytes are copied until ReadByte throws at end of data; the Catch then flushes the
 ''' output.
 ''' </summary>
 Public Sub DecryptFile( _
 ByVal EncryptedFilePath As String, _
 ByVal DecryptedFilePath As String)

  Dim decryptor As ICryptoTransform = _
   mProvider. _
   CreateDecryptor()
  Dim cs As CryptoStream = _
   New CryptoStream( _
   File.OpenRead( _
   EncryptedFilePath), _
   decryptor, _
   CryptoStreamMode.Read)
  Dim input As BinaryReader = _
   New BinaryReader(cs)
  Dim output As BinaryWriter = _
   New BinaryWriter( _
   File.Create(DecryptedFilePath))
  Try
   Do
    Dim data As Byte = input.ReadByte
    output.Write(data)
   Loop
  Catch
   output.Flush()
  End Try
  output.Close()
  input.Close()
 End Sub

 ''' <summary>
 ''' In VB, Nothing equals String.Empty here, so both empty and Nothing input are returned
 ''' unencrypted.
 ''' </summary>
 Public Shared Function EncryptString(ByVal AString As String) As String

  If AString = String.Empty Then Return AString
  Dim Encryptor As ICryptoTransform = mProvider.CreateEncryptor
  Using ms As New IO.MemoryStream
   Using cs As New CryptoStream(ms, Encryptor, CryptoStreamMode.Write)
    Using sw As New StreamWriter(cs)
     sw.Write(AString)
     sw.Flush()
     cs.FlushFinalBlock()
     ms.Position = 0
     ' The array's upper bound is ms.Length, so it holds one extra zero byte. DecryptString drops
     ' the last byte before decrypting, so these two methods must change together.
     Dim rawdata(CInt(ms.Length)) As Byte
     ms.Read(rawdata, 0, CInt(ms.Length))
     Return Convert.ToBase64String(rawdata, 0, rawdata.Length)
    End Using
   End Using
  End Using
 End Function
 Public Shared Function DecryptString(ByVal AString As String) As String

  If AString = String.Empty Then Return AString
  Dim rawdata() As Byte = Convert.FromBase64String(AString)
  Using ms As New IO.MemoryStream
   Dim Decryptor As ICryptoTransform = mProvider.CreateDecryptor
   Using cs As New CryptoStream(ms, Decryptor, CryptoStreamMode.Write)
    cs.Write(rawdata, 0, rawdata.Length - 1)
    cs.FlushFinalBlock()
    ms.Position = 0
    Dim count As Integer = CInt(ms.Length)
    ReDim rawdata(count - 1)
    ms.Read(rawdata, 0, count)
    Dim ReturnS As String
    For i As Integer = 0 To count - 1
     ' Each decrypted byte becomes one character, so only single-byte (ASCII) text round-trips
     ' exactly.
     ReturnS &= Chr(rawdata(i))
    Next
    Return ReturnS
   End Using
  End Using

 End Function
    Public Function EncryptDecryptRot13(ByVal sInputText As String) As String
        Dim i As Integer
        Dim sTemp As String
        Dim sOutputText As String

        'This function Encrypts or Decrypts a string of text
        'using a simple Rot13 algorithm. Input can be in mixed
        'format, upper and lower characters.  If a character
        'is a letter, rotate it 13 characters. If the string
        'is decrypted twice - the images returned will be the 
        'same as the original

        For i = 1 To sInputText.Length
            sTemp = CStr(Asc(Mid(sInputText, i, 1)))
            If CInt(sTemp) >= 65 And CInt(sTemp) < 91 Then
                'Characters A-Z
                sTemp = CStr(CInt(sTemp) + 13)
                ' Wraps past Z, e.g. "N" is 78, plus 13 gives 91, minus 26 gives 65, which is "A".
                If CInt(sTemp) >= 91 Then sTemp = CStr(CInt(sTemp) - 26)
                sOutputText = sOutputText + Chr(CInt(sTemp))
            ElseIf CInt(sTemp) >= 97 And CInt(sTemp) < 123 Then
                'Characters a-z
                sTemp = CStr(CInt(sTemp) + 13)
                If CInt(sTemp) >= 123 Then sTemp = CStr(CInt(sTemp) - 26)
                sOutputText = sOutputText + Chr(CInt(sTemp))
            Else
                'Other character - do not change
                sOutputText = sOutputText & Chr(CInt(sTemp))
            End If
        Next i
        Return sOutputText
    End Function
End Class
