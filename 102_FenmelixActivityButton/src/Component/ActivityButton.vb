' Turns a button placed on an Act! layout into a one-click activity scheduler for the record at
' the layout's current position. Setting ListComponent subscribes OnConnected, which on connection
' finds the CurrencyManager for the entity list and stores it in ListManager. Button_Click reads
' the current Contact or Opportunity from that manager, builds an ActivityTemplate from the
' designer-set properties, and then either saves it at once or opens the scheduling dialog.
' Registration state in ThisAddon is initialised lazily by whichever of OnConnected or the About
' menu runs first. A right click rebuilds and shows a small context menu.
Option Explicit On

Imports System
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Color
Imports System.Windows.Forms
Imports System.IO
Imports System.Reflection


Imports Microsoft.Win32

Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.Framework.Contacts
Imports Act.Framework.Opportunities
Imports Act.Framework.Companies
Imports Act.Shared
Imports System.ComponentModel


Imports Act.Framework.ComponentModel
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel.Core

Imports Act.UI
Imports Act.UI.Controls

Imports Fenmelix.AlleVo.ACTFunctions

Namespace Component

<System.ComponentModel.Designer(GetType(ControlDesigner)), _
	Act.Shared.ComponentModel.LayoutToolboxItemFriendlyName(), _
	System.ComponentModel.ToolboxItemFilter("Standard"), _
	Act.Shared.ComponentModel.Tabable(True), _
	Act.Shared.ComponentModel.CustomControl(True)> _
Public Class ActivityButton
	Inherits System.Windows.Forms.Button
	Implements IMutableEntityFieldBoundControl

#Region "Fields and Constants"
	''' <summary>
	''' Set through ListComponent; its Connected event drives OnConnected.
	''' </summary>
	Dim dataSource As MutableEntityListComponent
	''' <summary>
	''' Stays Nothing until OnConnected binds it, and Button_Click does nothing while it is Nothing.
	''' </summary>
	Dim ListManager As CurrencyManager

	Private _Field As DBFieldDescriptor
	Dim m_FileName As String
	Dim m_Text As String
	Dim DBPath As String
	Dim DBIndex As Integer
	Dim bRegistered As Boolean

	Dim IsDirty As Boolean = False
	Dim bAlreadyDisplayed As Boolean = False
	Dim Table As TableType

#End Region


#Region "Constructors"

	''' <summary>
	''' These defaults give a five-minute activity of type "Meeting" at "Low" priority until the
	''' designer properties are changed.
	''' </summary>
	Sub New()

		Priority = "Low"
		Type = "Meeting"
		Duration = 5
	End Sub


#End Region


#Region "Events"

	Public Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click

		' Clicks are ignored entirely unless this registration check passes.
		If Not ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days Then
			Return
		End If

		If Not ListManager Is Nothing Then
			' Position -1 means there is no current record, so both checks guard the read of
			' ListManager.Current.
			If ListManager.Count > 0 And ListManager.Position > -1 Then

				Dim current As Object = ListManager.Current

				' Any other current object falls through, and no activity is created.
				If Not current Is Nothing AndAlso (TypeOf current Is Contact OrElse TypeOf current Is Opportunity) Then

					' Today is the fallback when no field is bound or reading it fails; the empty
					' Catch means an unconvertible field value also leaves today.
					Dim TheDate As DateTime = Now.Date

					If Not FieldDescriptor Is Nothing Then
						Try
							TheDate = CType(FieldDescriptor.GetValue(current), DateTime)
						Catch ex As Exception
						End Try
					End If

					Dim manager As New Act.UI.SchedulingDialogManager(ActApplication.Instance)
					Dim schedDialog As New Act.UI.SchedDialogOwnerEdit(ActApplication.Instance, manager)
					Dim aActivity As ActivityTemplate = ActApplication.Instance.ActFramework.Activities.CreateActivity

					' Year 1 is DateTime's default value, treated here as an empty date field, so
					' the start falls back to today at midnight.
					If Not Year(TheDate) = 1 Then
						aActivity.StartTime = TheDate.Date
					Else
						aActivity.StartTime = Now.Date
					End If

					' The time of day is added on top of midnight. For example, Time "14:30",
					' DayOffset 2 and Duration 5 give a start at 14:30 two days after the base
					' date and an end at 14:35. When Time is empty (Nothing compares equal to
					' String.Empty in VB), the current hour and minute are used instead and
					' seconds are dropped.
					If Time <> String.Empty Then
						' Time must be text that Convert.ToDateTime can parse; only its hour and
						' minute are kept.
						Dim TimeToSet As DateTime = Convert.ToDateTime(Time)
						aActivity.StartTime = aActivity.StartTime.AddHours(TimeToSet.Hour).AddMinutes(TimeToSet.Minute)
					Else
						aActivity.StartTime = aActivity.StartTime.AddHours(Now.Hour).AddMinutes(Now.Minute)
					End If

					' DayOffset may be negative, which moves the activity before the base date.
					aActivity.StartTime = aActivity.StartTime.AddDays(DayOffset)
					aActivity.EndTime = aActivity.StartTime.AddMinutes(Duration)

					' An opportunity contributes every contact it returns and is itself attached
					' as the linked opportunity.
					If TypeOf current Is Contact Then

						' Setting the contact
						aActivity.ActivityContacts.Add(current)
					Else

						' Setting the opportunity
						For Each con As Contact In CType(current, Opportunity).GetContacts(Nothing)
							aActivity.ActivityContacts.Add(con)
						Next

						aActivity.SetOpportunities(ActApplication.Instance.ActFramework.Opportunities.GetOpportunityAsOpportunityList(CType(current, Opportunity)))

					End If


					' Setting default properties
					aActivity.IsTimeless = False

					' A missing or unrecognised type name falls back to the standard Meeting type,
					' so the type is never left unset.
					If Type Is Nothing Then
						aActivity.Type = CType(ActApplication.Instance.ActFramework.Activities.GetActivityType(StandardActivityType.Meeting), ActivityType)
					Else
						Dim at As ActivityType = ActApplication.Instance.ActFramework.Activities.GetActivityType(Type)
						If Not at Is Nothing Then
							aActivity.Type = at
						Else
							aActivity.Type = CType(ActApplication.Instance.ActFramework.Activities.GetActivityType(StandardActivityType.Meeting), ActivityType)
						End If
					End If

					' An empty or unknown priority name leaves the template's default priority
					' untouched.
					If Priority <> String.Empty Then
						Dim p As ActivityPriority = Act.UI.ActApplication.Instance.ActFramework.Activities.GetActivityPriority(Priority)
						If Not p Is Nothing Then
							aActivity.Priority = p
						End If
					End If

					aActivity.LeadMinutes = AlarmBefore
					' An AlarmBefore of 0 means no alarm; any other value turns the alarm on with
					' that lead time.
					aActivity.IsAlarmed = (AlarmBefore <> 0)

					aActivity.Regarding = Regarding

					' White and Transparent both count as no colour chosen, so the banner keeps
					' its default.
					If Color <> System.Drawing.Color.White AndAlso Color <> System.Drawing.Color.Transparent Then
						aActivity.BannerColor = Color
					End If


					' Company links are added only on this direct-save path, and only for a
					' contact whose CompanyID is set and who has at least one company.
					If SkipActivityWindow Then
						Try
							If TypeOf current Is Contact Then
								If CType(current, Contact).CompanyID <> Guid.Empty Then
									Dim c As CompanyList = Act.UI.ActApplication.Instance.ActFramework.Companies.GetCompaniesByStaticContact(CType(current, Contact), Nothing)
									If c.Count > 0 Then
										aActivity.SetCompanies(c)
									End If
								End If
							End If

							' Update persists the activity; any failure here or while linking
							' companies is reported in a message box instead of propagating.
							aActivity.Update()

							' The sound is an embedded resource whose name begins with the
							' assembly's simple name, taken as the text before the first comma of
							' FullName.
							Dim myStream As Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(CChar(","))(0) & ".radar.wav")
							Fenmelix.ACTExpo.Sounds.PlaySound(myStream)

						Catch ex As Exception
							MessageBox.Show(String.Format("Error creating the activity:{0}{1}", vbCrLf, ex.Message))
						End Try
					Else
						' The dialog opens prefilled from the template, so the user confirms or
						' changes the activity before it is saved.
						schedDialog.ShowForNewActivity(aActivity, True)
					End If

				End If
			End If
		End If

	End Sub


	Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
		Get
			Return "ActivityButton"
		End Get
	End Property


	Public ReadOnly Property version() As String

		Get
			Return ThisAddon.Version
		End Get

	End Property

	Public Overloads Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
		Return False
	End Function

	Public Overloads Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
		Return False
	End Function

	Public Overloads Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
		Return False
	End Function


	<Description("The duration of the activity to create."), _
		Category("Activity")> _
	Public Property Duration() As Integer

	<Description("The type of activity to create."), _
			Category("Activity"), _
			Editor(GetType(ActivityTypesEditor), GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property Type() As String

	<Description("The priority of activity to create."), _
			Category("Activity"), _
			Editor(GetType(ActivityPriorityEditor), GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property Priority() As String

	<Description("The regarding of the activity to create."), _
			Category("Activity")> _
	Public Property Regarding() As String

	<Description("The number of minutes for the alarm of the activity to create."), _
			Category("Activity")> _
	Public Property AlarmBefore() As Integer

	<Description("The time of the activity to create."), _
	Category("Activity"), _
			Editor(GetType(ActivityTimeEditor), GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property Time() As String

	<Description("Whether you want to skip the opening of the Schedule Activity window (if you skip the activity will be created immediately without user input."), _
		Category("Activity")> _
		Public Property SkipActivityWindow() As Boolean

	<Description("Number of days before or after the default date (the default date is today if no field date is associated with the button."), _
		Category("Activity")> _
		Public Property DayOffset() As Integer

	<Description("The color of the activity to create."), _
		Category("Activity")> _
		Public Property Color() As Color

	''' <summary>
	''' Handles the list component's Connected event and runs again on each reconnection.
	''' </summary>
	Private Sub OnConnected()

		If ThisAddon.Registration Is Nothing Then
			ThisAddon.InitializeRegistration()
			ThisAddon.Registration.InitializationAfterLogon()
		End If


		' Binding is skipped at design time and whenever no BindingContext exists yet.
		If Not dataSource Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then
			' Any exception during binding is swallowed, leaving ListManager as it was; if it was
			' never bound, the button stays inert.
			Try
				If Not dataSource.MutableEntityList Is Nothing Then

					' Detaching from the previous manager prevents a reconnection from leaving
					' doubled PositionChanged subscriptions.
					If ListManager IsNot Nothing Then
						RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
					End If

					ListManager = CType(BindingContext.Item(dataSource.MutableEntityList), CurrencyManager)

					AddHandler ListManager.PositionChanged, AddressOf RecordChanged
					RecordChanged(Nothing, Nothing)
				End If
			Catch e As Exception

			End Try
		End If

	End Sub


	Private Sub RecordChanged(ByVal sender As Object, ByVal e As System.EventArgs)
	End Sub

#End Region

	Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
		If e.Button = MouseButtons.Right Then
			ShowMenu(sender, e)
		End If
	End Sub

	''' <summary>
	''' Enforces a minimum size of 4x4 pixels; for example, a requested size of 0x10 becomes 4x10.
	''' </summary>
	Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
		If width < 4 Then width = 4
		If height < 4 Then height = 4
		MyBase.SetBoundsCore(x, y, width, height, specified)
	End Sub

	Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
	Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
	Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

	''' <summary>
	''' Each right click disposes the previous menu and builds a fresh one, so the click handlers
	''' are attached only to the new items.
	''' </summary>
	Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
		' Create a New instance of the ContextMenu. This control provides the 
		' dropdown UI for the menu items it contains.
		If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
		Me.ContextMenu1 = New ContextMenu
		Me.mnuSep = New MenuItem
		Me.mnuAbout = New MenuItem
		Me.mnuOnlineHelp = New MenuItem
		Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})

		'
		'mnuOnlineHelp
		'
		Me.mnuOnlineHelp.Index = 0
		Me.mnuOnlineHelp.Text = "Online help"
		'
		'mnuSep
		'
		Me.mnuSep.Index = 1
		' Windows Forms draws a MenuItem whose text is "-" as a separator line.
		Me.mnuSep.Text = "-"
		'
		'mnuAbout
		'
		Me.mnuAbout.Index = 2
		Me.mnuAbout.Text = "About..."

		AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
		AddHandler mnuAbout.Click, AddressOf Register

		' The menu opens at the mouse position relative to this button.
		Me.ContextMenu1.Show(Me, New Point(e.X, e.Y))

	End Sub

	Private Sub OnlineHelp(ByVal sender As Object, ByVal e As EventArgs)
		ThisAddon.OpenOnlineManual()
	End Sub

	''' <summary>
	''' Backs the About menu item and initialises registration first if no other path has done so.
	''' </summary>
	Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
		' Let's get the informations about the user
		If ThisAddon.Registration Is Nothing Then
			ThisAddon.InitializeRegistration()
			ThisAddon.Registration.InitializationAfterLogon()
		End If
		ThisAddon.Registration.ShowAboutWindow()
	End Sub


	''' <summary>
	''' The descriptor is stored in _Field as a DBFieldDescriptor, and the setter's CType throws if
	''' it is given an incompatible type. Button_Click reads the base date through it.
	''' </summary>
	Public Property FieldDescriptor() As MutableEntityFieldDescriptor Implements IMutableEntityFieldBoundControl.FieldDescriptor
		Get
			Return _Field
		End Get
		Set(ByVal value As MutableEntityFieldDescriptor)
			_Field = CType(value, DBFieldDescriptor)
		End Set
	End Property

	Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IMutableEntityFieldBoundControl.GetFieldTypeFilter
		Return Nothing
	End Function

	Public Property ListComponent() As MutableEntityListComponent Implements IMutableEntityFieldBoundControl.ListComponent
		Get
			Return dataSource
		End Get
		Set(ByVal value As MutableEntityListComponent)
			' Each assignment of a non-Nothing component adds an OnConnected handler to that
			' component.
			dataSource = value
			If Not dataSource Is Nothing Then
				AddHandler dataSource.Connected, AddressOf OnConnected
			End If
		End Set
	End Property

End Class


End Namespace
