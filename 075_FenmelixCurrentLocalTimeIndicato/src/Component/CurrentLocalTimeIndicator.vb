' Shows the current time in the time zone linked to the record on display, inside a text box on an
' Act! layout. When its list component connects, the control looks up to three reference fields on
' the chosen table. It reads their values from the current record and gets a time zone Id through
' GetTimeZoneIDFromFile, using a TimeZones.txt file. The hour and minute gap from the local zone
' is stored, and a timer redraws the text at each minute boundary. Record moves, list resets, the
' dialogs and a field monitor linked through reflection all lead to InitiateTime, and each
' connected instance is kept in Indicators so the static monitor handler can reach it.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.UI


Namespace Component


  ''' <summary>
  ''' A TextBox that implements the list-bound interface, so the host hands it a
  ''' MutableEntityListComponent through ListComponent. All its behaviour starts from that
  ''' component's Connected event.
  ''' </summary>
  <Designer(GetType(ControlDesigner))>
  <Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute()>
  <ToolboxItemFilter("Standard")>
  <Act.Shared.ComponentModel.CustomControlAttribute(True)>
  Public Class CurrentLocalTimeIndicator
    Inherits System.Windows.Forms.TextBox
    Implements IMutableEntityListBoundControl

    ''' <summary>
    ''' Set only through ListComponent. OnConnected needs it to be non-null before it binds to the
    ''' record list.
    ''' </summary>
    Dim dataSource As MutableEntityListComponent
    ''' <summary>
    ''' The record list's currency manager. Its position and the ListChanged resets drive every
    ''' refresh tied to a record.
    ''' </summary>
    Dim ListManager As CurrencyManager
    ''' <summary>
    ''' Menu text that doubles as a flag. Field_MouseDown compares mnuSettings.Text to it to choose
    ''' the registration path.
    ''' </summary>
    Const REGISTER_NOW As String = "Register Now..."
    ''' <summary>
    ''' Shown when no time zone entry is found. mnuAdd_Click and the right-click enabling test
    ''' compare the text to it.
    ''' </summary>
    Const UNKNOWN As String = "Unknown"

    Public Sub New()
      MyBase.New()
      Try
        ' A menu item whose text is "-" is drawn as a separator. The menu order is Add, Settings,
        ' separator, Help, About.
        ContextMenu1 = New ContextMenu()
        mnuSep = New MenuItem()
        mnuAbout = New MenuItem()
        mnuAdd = New MenuItem()
        mnuOnlineHelp = New MenuItem()
        mnuSettings = New MenuItem()
        mnuRefresh = New MenuItem()

        mnuAdd.Text = "Add..."
        mnuSep.Text = "-"
        mnuAbout.Text = "About..."
        mnuSettings.Text = "Settings..."
        mnuRefresh.Text = "Refresh"
        mnuOnlineHelp.Text = "Online Help"

        ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuAdd, mnuSettings, mnuSep, mnuOnlineHelp, mnuAbout})
        Me.ContextMenu = ContextMenu1

        ' This turns off the cross-thread access check for every control in the process, not just
        ' this one.
        Form.CheckForIllegalCrossThreadCalls = False

        Me.Cursor = Cursors.Hand

      Catch ex As Exception

      End Try

    End Sub

    Public ReadOnly Property version() As String
      Get
        Return ThisAddon.Version
      End Get
    End Property

    ''' <summary>
    ''' Friendly name paired with the LayoutToolboxItemFriendlyName attribute on the class.
    ''' </summary>
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
      Get
        Return "Current Local Time Indicator"
      End Get
    End Property

    Public Property ListComponent As MutableEntityListComponent Implements IMutableEntityListBoundControl.ListComponent
      Get
        Return dataSource
      End Get
      Set(ByVal Value As MutableEntityListComponent)
        ' Attaching to Connected is what later starts the timer, the ini file and the list
        ' binding. A Nothing value only clears the field.
        dataSource = Value
        If dataSource IsNot Nothing Then
          AddHandler dataSource.Connected, New MutableEntityListComponent.ConnectedHandler(AddressOf OnConnected)
        End If
      End Set
    End Property

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRefresh As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Declared WithEvents, so the Handles clause on Timer_Tick follows any new Timer object
    ''' assigned to this field.
    ''' </summary>
    Private WithEvents Timer As New System.Windows.Forms.Timer
    Friend ini As Fenmelix.ACTExpo.Files.OldIniFile
    ''' <summary>
    ''' 99 means no offset has been worked out. RecordChanged resets to it, and Timer_Tick leaves
    ''' the text alone while it holds.
    ''' </summary>
    Dim CurrentRecordHourOffset As Integer = 99
    ''' <summary>
    ''' Added after the hours. It is reset to 0 each time InitiateTime finds a zone.
    ''' </summary>
    Dim CurrentRecordMinuteOffset As Integer = 0

    <Browsable(False)>
    Public Property TableType As ACTExpo.ACTFunctions.TableType

    Dim _FirstRefField As DBFieldDescriptor
    Dim _SecondRefField As DBFieldDescriptor
    Dim _ThirdRefField As DBFieldDescriptor

    ''' <summary>
    ''' Resolves the descriptor lazily from the table picked by TableType, then caches it. A Nothing
    ''' or empty name gives Nothing, because VB treats Nothing as equal to an empty string. A failed
    ''' lookup is swallowed and leaves the cache empty, so the next call tries again. A TableType
    ''' outside the four cases also gives Nothing.
    ''' </summary>
    <Browsable(False)>
    Public Function FirstReferenceField() As DBFieldDescriptor

      If _FirstRefField Is Nothing Then
        If FirstReferenceFieldName <> String.Empty Then
          Select Case Me.TableType
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
              Try
                _FirstRefField = ActApplication.Instance.ActFramework.Contacts.GetFieldDescriptor(FirstReferenceFieldName, True)
              Catch ex As Exception
              End Try

            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Company
              Try
                _FirstRefField = ActApplication.Instance.ActFramework.Companies.GetFieldDescriptor(FirstReferenceFieldName, True)
              Catch ex As Exception
              End Try

            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Group
              Try
                _FirstRefField = ActApplication.Instance.ActFramework.Groups.GetFieldDescriptor(FirstReferenceFieldName, True)
              Catch ex As Exception
              End Try

            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Opportunity
              Try
                _FirstRefField = ActApplication.Instance.ActFramework.Opportunities.GetFieldDescriptor(FirstReferenceFieldName, True)
              Catch ex As Exception
              End Try
          End Select
        End If
      End If

      Return _FirstRefField
    End Function
    ''' <summary>
    ''' Same lazy, cached lookup as FirstReferenceField, driven by SecondReferenceFieldName.
    ''' </summary>
    <Browsable(False)>
    Public Function SecondReferenceField() As DBFieldDescriptor

      If _SecondRefField Is Nothing Then
        If SecondReferenceFieldName <> String.Empty Then
          Select Case Me.TableType
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
              Try
                _SecondRefField = ActApplication.Instance.ActFramework.Contacts.GetFieldDescriptor(SecondReferenceFieldName, True)
              Catch ex As Exception
              End Try

            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Company
              Try
                _SecondRefField = ActApplication.Instance.ActFramework.Companies.GetFieldDescriptor(SecondReferenceFieldName, True)
              Catch ex As Exception
              End Try

            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Group
              Try
                _SecondRefField = ActApplication.Instance.ActFramework.Groups.GetFieldDescriptor(SecondReferenceFieldName, True)
              Catch ex As Exception
              End Try

            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Opportunity
              Try
                _SecondRefField = ActApplication.Instance.ActFramework.Opportunities.GetFieldDescriptor(SecondReferenceFieldName, True)
              Catch ex As Exception
              End Try
          End Select
        End If
      End If

      Return _SecondRefField

    End Function

    ''' <summary>
    ''' Same lazy, cached lookup, driven by ThirdReferenceFieldName. Its value serves as a fallback
    ''' for the second reference value.
    ''' </summary>
    <Browsable(False)>
    Public Function ThirdReferenceField() As DBFieldDescriptor

      If _ThirdRefField Is Nothing Then
        If ThirdReferenceFieldName <> String.Empty Then
          Select Case Me.TableType
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
              Try
                _ThirdRefField = ActApplication.Instance.ActFramework.Contacts.GetFieldDescriptor(ThirdReferenceFieldName, True)
              Catch ex As Exception
              End Try

            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Company
              Try
                _ThirdRefField = ActApplication.Instance.ActFramework.Companies.GetFieldDescriptor(ThirdReferenceFieldName, True)
              Catch ex As Exception
              End Try

            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Group
              Try
                _ThirdRefField = ActApplication.Instance.ActFramework.Groups.GetFieldDescriptor(ThirdReferenceFieldName, True)
              Catch ex As Exception
              End Try

            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Opportunity
              Try
                _ThirdRefField = ActApplication.Instance.ActFramework.Opportunities.GetFieldDescriptor(ThirdReferenceFieldName, True)
              Catch ex As Exception
              End Try
          End Select
        End If
      End If

      Return _ThirdRefField

    End Function

    ''' <summary>
    ''' When left empty, OnConnected reads TimeZones.txt from the add-in's own data folder instead.
    ''' </summary>
    <Category("Data"), Description("(Optional) Folder where the data file is located."), Editor(GetType(FolderNameEditor), GetType(UITypeEditor))>
    Public Property DataFolder As String

    <Category("Data")>
    Public Property SecondReferenceFieldName As String

    <Category("Data")>
    Public Property FirstReferenceFieldName As String

    <Category("Data")>
    Public Property ThirdReferenceFieldName As String

    ''' <summary>
    ''' Runs each time the list component connects, so each step must tolerate repeats. Registration
    ''' is set up if needed, the timer and ini file are rebuilt, and the control is then bound to
    ''' the current record list.
    ''' </summary>
    Private Sub OnConnected()
      If ThisAddon.Registration Is Nothing Then
        ThisAddon.InitializeRegistration()
        ThisAddon.Registration.InitializationAfterLogon()
      End If

      'Set the timer interval to a refresh every minute
      If Timer IsNot Nothing Then Timer.Dispose()
      ' Replacing the timer, instead of reusing it, avoids leaving a second enabled timer running
      ' after a repeated connect.
      Timer = New System.Windows.Forms.Timer
      Timer.Enabled = True
      ' Aligns the first tick to the next whole minute. At 12:00:45 this gives (60-45)*1000 =
      ' 15000 ms, and Timer_Tick realigns the same way on every tick.
      Timer.Interval = (60 - Second(Now)) * 1000
      Me.ReadOnly = True

      'Read the ini file
      If DataFolder <> String.Empty Then
        ini = New Fenmelix.ACTExpo.Files.OldIniFile(DataFolder & "\TimeZones.txt")
      Else
        ini = New Fenmelix.ACTExpo.Files.OldIniFile(ThisAddon.DataFolder & "\TimeZones.txt")
      End If

      'Set the TextBox
      If dataSource IsNot Nothing And Me.BindingContext IsNot Nothing And Not Me.DesignMode Then
        Try
          If dataSource.MutableEntityList Is Nothing Then Exit Sub      'This test is further necessary because of a bug in Act! v13. OnConnected is fired on every Phone record.

          'Look for a previous indicator working with the same field
          For Each ind As CurrentLocalTimeIndicator In Indicators
            If ind.FirstReferenceField IsNot Nothing AndAlso Me.FirstReferenceField IsNot Nothing Then
              If ind.FirstReferenceField.Name = Me.FirstReferenceField.Name Then
                Indicators.Remove(ind)
                Exit For
              End If
            End If
          Next

          Indicators.Add(Me)

          'Set the currentlist
          If ListManager IsNot Nothing Then
            RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
            RemoveHandler ListManager.ListChanged, AddressOf ListChanged
          End If

          ListManager = DirectCast(Me.BindingContext(dataSource.MutableEntityList), CurrencyManager)
          AddHandler ListManager.PositionChanged, AddressOf RecordChanged
          AddHandler ListManager.ListChanged, AddressOf ListChanged

          ' Draws the text at once instead of waiting for the first position change.
          RecordChanged(Nothing, Nothing)

          ' Linked once for every indicator: the Connected event comes again on each list change.
          If d Is Nothing Then CreateLinkWithTriggerMonitorChangeEvent()

        Catch ex As Exception

        End Try
      End If
    End Sub

    Private Sub ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
      If e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then
        RecordChanged(Nothing, Nothing)
      End If
    End Sub

    ''' <summary>
    ''' Marks the offset unknown before recomputing. An unauthorized user sees a registration prompt
    ''' and Settings is renamed to REGISTER_NOW. Otherwise the time is computed only when there is a
    ''' current record to read.
    ''' </summary>
    Private Sub RecordChanged(ByVal sender As Object, ByVal e As EventArgs)
      CurrentRecordHourOffset = 99

      If Not (ThisAddon.Registration.IsCurrentUserAuthorized) Then
        mnuSettings.Text = REGISTER_NOW
        Me.Text = "Click to register"

      ElseIf ListManager.Count > 0 And ListManager.Position > -1 Then
        Dim CurrentRecord As Object = Nothing
        Try
          CurrentRecord = ListManager.Current
        Catch ex As Exception
        End Try

        If CurrentRecord IsNot Nothing Then
          InitiateTime()
        End If
      End If
    End Sub

    ''' <summary>
    ''' Works only while the text reads UNKNOWN and the first reference field has a value. It
    ''' collects the values with the same third-field fallback as InitiateTime. On OK it writes the
    ''' chosen zone's Id through ini.SetKeyValue, keyed by the form's first-field text and second
    ''' value, and recomputes.
    ''' </summary>
    Private Sub mnuAdd_Click(sender As Object, e As EventArgs) Handles mnuAdd.Click
      If Me.Text = UNKNOWN Then
        If Me.FirstReferenceField IsNot Nothing Then
          Dim FirstReferenceValue As String = TryCast(Me.FirstReferenceField.GetValue(ListManager.Current), String)
          If FirstReferenceValue <> String.Empty Then
            Dim SecondReferenceValue As String = Nothing
            If Me.SecondReferenceField IsNot Nothing Then
              SecondReferenceValue = TryCast(Me.SecondReferenceField.GetValue(ListManager.Current), String)
              If SecondReferenceValue = String.Empty And Me.ThirdReferenceField IsNot Nothing Then
                SecondReferenceValue = TryCast(Me.ThirdReferenceField.GetValue(ListManager.Current), String)
              End If
            End If

            'Show the form
            Dim frm As New frmAddTimeZone(Me, FirstReferenceValue, SecondReferenceValue, Nothing)
            Dim d As DialogResult = frm.ShowDialog

            If d = Windows.Forms.DialogResult.OK Then
              If ini IsNot Nothing Then
                ini.SetKeyValue(frm.cboFirstField.Text, frm.SecondValue, DirectCast(frm.cboTimeZone.SelectedItem, TimeZoneInfo).Id)
                InitiateTime()
              End If
            End If
          End If
        End If
      End If
    End Sub

    ''' <summary>
    ''' Users without cleared access get nothing. Any result other than None triggers a recompute,
    ''' including a cancel.
    ''' </summary>
    Private Sub mnuSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSettings.Click
      If Not (ThisAddon.Registration.HasUserClearedAccess) Then
        Exit Sub
      End If

      Dim frm As New frmSettings(Me)
      Dim d As DialogResult = frm.ShowDialog

      If d <> Windows.Forms.DialogResult.None Then
        InitiateTime()
      End If

    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOnlineHelp.Click
      ThisAddon.OpenOnlineManual()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAbout.Click

      ' Registration may not exist yet if the menu is used before any connect, so it is created
      ' here on demand.
      If ThisAddon.Registration Is Nothing Then
        ThisAddon.InitializeRegistration()
        ThisAddon.Registration.InitializationAfterLogon()
      End If

      ThisAddon.Registration.ShowAboutWindow()
    End Sub

    ''' <summary>
    ''' A left click either opens the registration window or, once both reference fields are
    ''' checked, the settings dialog. A right click fires before the context menu opens, so Add is
    ''' enabled just in time, only for an UNKNOWN record whose first reference field has a value.
    ''' </summary>
    Private Sub Field_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
      If e.Button = MouseButtons.Left Then
        If mnuSettings.Text = REGISTER_NOW Then
          mnuAbout_Click(Nothing, Nothing)
        Else
          If Me.SecondReferenceField Is Nothing AndAlso Me.FirstReferenceField Is Nothing Then
            MessageBox.Show("The Tool is not properly set. You need to select at least a Main Reference Field in the Layout Editor window.", ThisAddon.SubProductName, MessageBoxButtons.OK)
          Else
            Dim frm As New frmSettings(Me)
            Dim d As DialogResult = frm.ShowDialog

            If d = Windows.Forms.DialogResult.OK Then
              InitiateTime()
            End If
          End If
        End If
      ElseIf e.Button = MouseButtons.Right Then
        mnuAdd.Enabled = (Me.Text = UNKNOWN AndAlso Me.FirstReferenceField IsNot Nothing AndAlso Me.FirstReferenceField.GetValue(ListManager.Current) IsNot Nothing)
      End If
    End Sub

    Private Sub Field_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
      mnuAdd_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Realigns to the next minute boundary on every tick, so small timer drift does not build up.
    ''' </summary>
    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
      Timer.Interval = (60 - Second(Now)) * 1000

      If Not CurrentRecordHourOffset = 99 Then
        Me.Text = GetTimeToDisplay()
      End If
    End Sub

    ''' <summary>
    ''' Adds the hour offset and then the minute offset to the local time. When the result falls on
    ''' another calendar day, the weekday name is put in front with a dash. For example, a local
    ''' time of 23:30 with a +3 offset gives 02:30 on the next day, shown as that day's name, then
    ''' "-", then the short time.
    ''' </summary>
    Public Function GetTimeToDisplay() As String
      Dim t As Date = DateAdd("n", CurrentRecordMinuteOffset, DateAdd("h", CurrentRecordHourOffset, Now))

      If t.Day <> Now.Day Then
        Return String.Format("{0}-{1}", t.DayOfWeek.ToString, Format(t, "Short Time"))
      Else
        Return Format(t, "Short Time")
      End If
    End Function

    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
      Return False
    End Function

    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
      Return True
    End Function

    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
      Return False
    End Function

    ''' <summary>
    ''' Gets the record's zone Id from up to three field values and stores the offset from the local
    ''' zone. An empty first value falls back to the current user's own contact. An empty second
    ''' value is replaced by the third field's value, and in that case the third slot stays empty.
    ''' </summary>
    Private Sub InitiateTime()

      Dim FirstReferenceValue As String = ""
      Dim SecondReferenceValue As String = ""
      Dim ThirdReferenceValue As String = ""

      'Look for the FirstReferenceValue and for the SecondReferenceValue
      If Me.FirstReferenceField IsNot Nothing Then
        FirstReferenceValue = Me.FirstReferenceField.GetValue(ListManager.Current)
        If FirstReferenceValue = String.Empty Then
          FirstReferenceValue = Me.FirstReferenceField.GetValue(ActApplication.Instance.ActFramework.CurrentUser.Contact)
        End If
      End If

      If Me.SecondReferenceField IsNot Nothing Then
        SecondReferenceValue = Me.SecondReferenceField.GetValue(ListManager.Current)
        If SecondReferenceValue = String.Empty And Me.ThirdReferenceField IsNot Nothing Then
          'We use the third-ref value
          SecondReferenceValue = Me.ThirdReferenceField.GetValue(ListManager.Current)
        ElseIf Me.ThirdReferenceField IsNot Nothing Then
          ThirdReferenceValue = Me.ThirdReferenceField.GetValue(ListManager.Current)
        End If
      End If

      ' An empty Id means no entry matched. The hour offset then stays 99, so the timer keeps the
      ' UNKNOWN text.
      Dim id As String = GetTimeZoneIDFromFile(Me, FirstReferenceValue, SecondReferenceValue, ThirdReferenceValue)

      'Cannot find an entry in the file - quit
      If id = String.Empty Then
        Me.Text = UNKNOWN
        Exit Sub
      End If

      'Compare the current computer time zone with the contact/company ones
      Dim CurrentTimeZoneInfo As TimeZoneInfo = TimeZoneInfo.Local
      CurrentRecordMinuteOffset = 0

      ' A matching Id, or an Id the system cannot resolve, gives zero offsets, so the control
      ' shows the local time.
      If CurrentTimeZoneInfo.Id <> id Then
        Dim contactTimeZoneInfo As TimeZoneInfo = Nothing
        Try
          contactTimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(id)
        Catch ex As Exception

        End Try

        If contactTimeZoneInfo IsNot Nothing Then
          ' The hour and minute parts of each UTC offset are kept apart. A zone at UTC+9 with a
          ' local zone at UTC+1 gives 9-1 = 8 hours and 0 minutes.
          CurrentRecordHourOffset = contactTimeZoneInfo.GetUtcOffset(Now).Hours - CurrentTimeZoneInfo.GetUtcOffset(Now).Hours
          ' For a zone at UTC+5:30 against a local UTC+1, this gives 5-1 = 4 hours and 30-0 = 30
          ' minutes.
          CurrentRecordMinuteOffset = contactTimeZoneInfo.GetUtcOffset(Now).Minutes - CurrentTimeZoneInfo.GetUtcOffset(Now).Minutes
          Me.Text = GetTimeToDisplay()
        Else
          CurrentRecordHourOffset = 0
          Me.Text = GetTimeToDisplay()
        End If
      Else
        CurrentRecordHourOffset = 0
        Me.Text = GetTimeToDisplay()
      End If

    End Sub

    Private Function GetTimeZoneInfo(ID As String) As TimeZoneInfo

       Return TimeZoneInfo.FindSystemTimeZoneById(ID)

    End Function

    ''' <summary>
    ''' Reflection handles for the monitor link. The instance keeps the monitor object it created
    ''' referenced through targetObject.
    ''' </summary>
    Dim eventInfo As Reflection.EventInfo
    Dim info As Reflection.ConstructorInfo
    Dim targetObject As Object
    ''' <summary>The link to the field monitor, made once for every indicator (its handler serves them all).</summary>
    Shared d As [Delegate]

    ''' <summary>
    ''' Loads the monitoring add-in from the Plugins folder next to the application and builds its
    ''' FieldMonitor type with the parameterless constructor. It then binds the static
    ''' FieldMonitorChangeEvent to its ChangeEvent. A missing type or instance throws, which
    ''' OnConnected's handler swallows.
    ''' </summary>
    Public Sub CreateLinkWithTriggerMonitorChangeEvent()
      'Create a link with the ActMonitoring Tool
      Const StrTypeLib As String = "Fenmelix.ActMonitoring.DLL"
      Const StrClass As String = "Fenmelix.ActMonitoring.FieldMonitor"
      Dim strObjLib As String = My.Application.Info.DirectoryPath & "\Plugins\" & StrTypeLib

      'Dynamically load the Addon
      Dim AddonAssembly As System.Reflection.Assembly = Nothing
      Try
        AddonAssembly = System.Reflection.Assembly.LoadFrom(strObjLib)
      Catch ex As Exception
      End Try

      ' The third argument makes the type name match case-insensitively.
      Dim clType As Type = AddonAssembly.GetType(StrClass, False, True)
      If clType Is Nothing Then
        Throw New ArgumentException("Can't load type " & StrClass)
      End If

      Dim args(-1) As Type
      info = clType.GetConstructor(args)
      targetObject = info.Invoke(Nothing)
      If targetObject Is Nothing Then
        Throw New ArgumentException("Can't instantiate type " & StrClass)
      End If

      'Get the "Change"-Event
      eventInfo = clType.GetEvent("ChangeEvent")

      'Link the event to the current sub
      Dim mi As System.Reflection.MethodInfo = GetType(CurrentLocalTimeIndicator).GetMethod("FieldMonitorChangeEvent")

      Try
        ' The handler is static, so the delegate has no target and serves every indicator. If
        ' binding fails, d stays Nothing and the next connect tries again.
        d = System.Delegate.CreateDelegate(eventInfo.EventHandlerType, mi)

        eventInfo.AddEventHandler(targetObject, d)
      Catch ex As Exception
      End Try
    End Sub

    ''' <summary>
    ''' Reads ac.FieldDescriptor.Name through late binding. It goes ahead when the user is
    ''' authorized, or when the user is unauthorized but has cleared access. Each registered
    ''' indicator that uses the changed field as any of its reference fields is recomputed once, and
    ''' the ElseIf chain stops a second refresh when several of its fields match.
    ''' </summary>
    Public Shared Sub FieldMonitorChangeEvent(ByVal ac As Object)
      'Exit if the user is not registered
      If Not (ThisAddon.Registration.IsCurrentUserAuthorized) Then
        If Not (ThisAddon.Registration.HasUserClearedAccess) Then Exit Sub
      End If

      'Change the time zone of the indicators
      For Each ind As CurrentLocalTimeIndicator In Indicators
        If ind.FirstReferenceField IsNot Nothing AndAlso ind.FirstReferenceField.Name = ac.FieldDescriptor.Name Then
          ind.InitiateTime()
        ElseIf ind.SecondReferenceField IsNot Nothing AndAlso ind.SecondReferenceField.Name = ac.FieldDescriptor.Name Then
          ind.InitiateTime()
        ElseIf ind.ThirdReferenceField IsNot Nothing AndAlso ind.ThirdReferenceField.Name = ac.FieldDescriptor.Name Then
          ind.InitiateTime()
        End If
      Next

    End Sub

  End Class

End Namespace
