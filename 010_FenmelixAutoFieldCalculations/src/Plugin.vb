Imports Act.UI
Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's entry point: after logon it reads the field assignments of the database and adds
''' its command (Tools menu, the views' toolbars) opening its main window; a change of an assigned
''' field, or a calculation button, runs its calculation or series on the current record, while the
''' user is registered or in trial.
''' </summary>
Public Class Plugin
    Implements IPlugin

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New AlleVo.FenmelixAddon("Automatic Field Calculations", 402, "")
    Public Shared Log As ACTExpo.Files.TraceLog
    Friend Shared AssignmentMgr As AssignmentManager

    Public Const cExtensionCalc As String = ".cal"
    Public Const cExtensionSeries As String = ".trg"
    ''' <summary>File name prefix of each table, by ACTFunctions.TableType (0: no table, a
    ''' character no file name holds).</summary>
    Public Shared Prefixes() As String = {"?", "CONT_", "COMP_", "GRP_", "OPP_"}

    Public Enum TypeOfFile
        Calc
        Series
        Neither
    End Enum

    Public Enum OverwriteType As Integer
        Never = 0
        Always = 1
        Append = 2
        OnlyIfNotEmpty = 3
    End Enum

    ''' <summary>Whether the wizards were opened for a new calculation or series (else to edit one).</summary>
    Public Shared bNewCalc, bNewSeries As Boolean
    ''' <summary>Set by the progress window's Cancel: a run over a lookup stops.</summary>
    Public Shared OperationCancelled As Boolean
    ''' <summary>The record a calculation is run on, and its target field's value before the run.</summary>
    Public Shared CurrentlyTreatedRecord As Object
    Public Shared CurrentTargetFieldValue As String

    ''' <summary>The calculation wizard's pages: name (new or existing), target field, formula.</summary>
    Public Shared sTitles() As String = {"New calculation", "Edit calculation", "Target field", "Calculation"}
    Public Shared sDescrs() As String = {"Type the name of the new calculation.", "Choose the calculation to edit.", "Choose the field that receives the result and when it is overwritten.", "Type the calculation or open the syntax editor."}
    ''' <summary>The series wizard's pages: name (new or existing), calculations, options.</summary>
    Public Shared sTitlesT() As String = {"New calculation series", "Edit calculation series", "Calculations", "Options"}
    Public Shared sDescrsT() As String = {"Type the name of the new calculation series.", "Choose the calculation series to edit.", "Choose the calculations of the series, in the order they run.", "Choose the series' options."}

    ''' <summary>The folder of the calculation and series files and the assignment files.</summary>
    Public Shared ReadOnly Property DataPath() As String
        Get
            Dim p As String = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATA_FOLDER)
            IO.Directory.CreateDirectory(p)
            Return p
        End Get
    End Property

    ''' <summary>Only administrators of the database create, edit or delete calculations.</summary>
    Public Shared ReadOnly Property bUserIsRestricted() As Boolean
        Get
            Return Not UserRoles.isAdministrator(ACTAPPL)
        End Get
    End Property

    Public Shared Function MessageboxShow(ByVal Text As String, ByVal Buttons As MessageBoxButtons, Optional ByVal Icon As MessageBoxIcon = MessageBoxIcon.None, Optional ByVal DefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As DialogResult
        Return MessageBox.Show(Text, ThisAddon.Name, Buttons, Icon, DefaultButton)
    End Function

    ''' <summary>Runs the calculation or series of an assignment (or a button) on the current record.</summary>
    Friend Shared Sub LaunchIt(ByVal ass As clsAssignment)
        If Not ThisAddon.Registration.IsCurrentUserAuthorized Then Return
        Dim f As AFCFile = ass.File
        If Not f.Exists Then
            Log.Write("Calculation file not found: " & f.Fullname)
            Return
        End If
        Dim frm As frmProgressBar
        If f.Type = TypeOfFile.Series Then
            frm = New frmProgressBar(New CalculationSeries(f), frmProgressBar.TargetType.CurrentRecord)
        Else
            frm = New frmProgressBar(New Calculation(f), frmProgressBar.TargetType.CurrentRecord)
        End If
        Using frm
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>Fills a list with the calculation and series files of a table (shown by display name,
    ''' series in brackets) valid for this database, selecting the given one.</summary>
    Friend Shared Sub PopulateList(ByVal cbo As ComboBox, ByVal DefaultCalc As CalculationFile, ByVal Table As ACTFunctions.TableType)
        cbo.Items.Clear()
        cbo.DisplayMember = "DisplayName"
        For Each sFile In IO.Directory.GetFiles(DataPath)
            Dim cf As New CalculationFile(New AFCFile(sFile))
            If cf.TypeOfFile <> TypeOfFile.Neither AndAlso cf.Table = Table AndAlso cf.Scope <> CalculationFile.ScopeType.ForAnotherDB Then
                cbo.Items.Add(cf.File)
                If DefaultCalc IsNot Nothing AndAlso DefaultCalc.File.Fullname = cf.File.Fullname Then cbo.SelectedIndex = cbo.Items.Count - 1
            End If
        Next
    End Sub

#Region "The older code's start-up members"
    ''' <summary>The host's main window under the older code's name.</summary>
    Public Shared ReadOnly Property ACTAPP() As ActApplication
        Get
            Return ACTAPPL
        End Get
    End Property
    ''' <summary>The framework the older code logs on to other databases with (clsLogon, FormLogon).</summary>
    Public Shared ACTFM As New Act.Framework.ActFramework
    Public Shared ReadOnly cAppName As String = ThisAddon.Name
    Public Shared ReadOnly cAppKey As String = ThisAddon.RegistryKey
    Public Shared ReadOnly cAppPath As String = ThisAddon.Path
    Public Shared ReadOnly cAppVersion As String = ThisAddon.Version
    ''' <summary>The add-on's code on the update page (clsUpdate).</summary>
    Public Shared ReadOnly cUpdateCode As String = CStr(ThisAddon.Code)
    ''' <summary>The older code's registry key (FormIntegrate).</summary>
    Public Shared Key As Microsoft.Win32.RegistryKey
    ''' <summary>The record a run from the main window starts on (frmCalc).</summary>
    Public Shared cCurrentContact As Act.Framework.Contacts.Contact
    Public Shared cCurrentGroup As Act.Framework.Groups.Group
    Public Shared cCurrentCompany As Act.Framework.Companies.Company

    ''' <summary>
    ''' The older code's registration checks: the user name and code it is given, and Registered,
    ''' true only while the add-on's registration (ThisAddon.Registration, which keeps its trial)
    ''' holds the current user registered, and for an edition's check (Pro: 17 characters, Lite:
    ''' 14) only with a code of that edition's length.
    ''' </summary>
    Public Class RegistrationCheck
        Private ReadOnly _Digits As Integer
        Public Property Username As String
        Public Property RegCode As String

        Public Sub New(ByVal Digits As Integer)
            _Digits = Digits
        End Sub

        Public ReadOnly Property Registered As Boolean
            Get
                Return (_Digits = 0 OrElse Len(RegCode) = _Digits) AndAlso ThisAddon.Registration.IsCurrentUserRegistered
            End Get
        End Property
    End Class

    ''' <summary>The user's registration: the add-on registration's user name and code.</summary>
    Public Shared ReadOnly Property ExpReg() As RegistrationCheck
        Get
            Return New RegistrationCheck(0) With {.Username = ThisAddon.Registration.Username, .RegCode = If(ThisAddon.Registration.RegCode, "")}
        End Get
    End Property
    Public Shared ExpRegPro As New RegistrationCheck(17), ExpRegStd As New RegistrationCheck(14), ExpRegTemp As RegistrationCheck

    Public Enum VersionType
        Trial
        Regular
        Pro
    End Enum

    ''' <summary>The registered edition by the length of the code (Lite: 14 characters), else the trial.</summary>
    Public Shared ReadOnly Property Version() As VersionType
        Get
            If Not ExpReg.Registered Then Return VersionType.Trial
            Return If(ExpReg.RegCode.Length = 14, VersionType.Regular, VersionType.Pro)
        End Get
    End Property

    ''' <summary>The data folder (DataPath); set, it is kept in the add-on's settings.</summary>
    Public Shared Property sDataPath() As String
        Get
            Return DataPath
        End Get
        Set(ByVal value As String)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATA_FOLDER, value, ACTExpo.ApplicationSettings.Location.CurrentUser)
        End Set
    End Property

    ''' <summary>The name of the database logged on to (a calculation's scope compares it).</summary>
    Public Shared ReadOnly Property sDBName() As String
        Get
            Return ACTFunctions.GetCoreDatabaseName(ACTAPPL)
        End Get
    End Property

    ''' <summary>
    ''' Removes the field triggers version 5.0.1 set on the database's fields to run calculations (the
    ''' host's older field triggers, clsTrigger); True when any was removed, so that the host is
    ''' restarted. This host keeps no field triggers, so there is none to remove.
    ''' </summary>
    Public Shared Function RemoveAllTriggers() As Boolean
        Return False
    End Function

    ''' <summary>The add-on's command: its main window on the current view, behind the registration check.</summary>
    Private Shared Sub ShowInterface(ByVal urn As String)
        If Not ThisAddon.Registration.HasUserClearedAccess Then Return
        Using frm As New FormMain(ACTAPPL.CurrentViewName)
            frm.ShowDialog()
        End Using
    End Sub
#End Region

    Public Sub OnLoad(ByVal ACTAPP As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = ACTAPP
        ThisAddon.Registration = New AlleVo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Common.UnhandledException
        AddHandler Application.ThreadException, AddressOf Common.GlobalExceptionControl
        AddHandler ACTAPP.AfterLogon, AddressOf AfterLogon
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()
        Log = New ACTExpo.Files.TraceLog(ACTAPPL, ThisAddon, "Trace.log", False)
        AssignmentMgr = New AssignmentManager(ACTFunctions.GetCoreDatabaseName(ACTAPPL))
        clsMenusAndToolbars.AddMenuItem("act-ui://com.act/application/menu/tools/" & cAppName.Replace(" ", ""), cAppName, AddressOf ShowInterface)
    End Sub
End Class
