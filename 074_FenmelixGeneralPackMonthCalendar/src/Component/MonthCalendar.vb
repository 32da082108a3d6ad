' Month calendar control for the host application's layouts that schedules a new activity when the
' user selects dates. The activity type comes from DefaultActivityType, which is edited at design
' time through ActivityTypesEditor or the designer verb. Both the date-selection and right-click
' handlers lazily create the add-on registration on first use before relying on it.
Imports System.Windows.Forms.Design
Imports Act.UI
Imports Act.Framework
Imports Act.Shared.ComponentModel
Imports System.ComponentModel
Imports System.Drawing.Design
Imports Act.Framework.Activities

Namespace Component
<Designer(GetType(ControlDesigner)), _
ToolboxItemFilter("Standard"), _
Tabable(True), _
CustomControl(True), _
LayoutToolboxItemFriendlyNameAttribute()> _
Public Class MonthCalendar
    Inherits System.Windows.Forms.MonthCalendar

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "MonthCalendar"
        End Get
    End Property

    Public ReadOnly Property version() As String
        Get
            Return ThisAddon.Version
        End Get
    End Property

    Private Sub MonthCalendar_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles Me.DateSelected
        ' Registration is created and initialized on first use only; later events reuse the
        ' instance held by ThisAddon.
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If

        ' No activity is scheduled unless this registration check passes.
        If Not ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days Then Return

        Dim acty As ActivityType = ActApplication.Instance.ActFramework.Activities.GetActivityType(DefaultActivityType)
        ' SelectionStart carries no time part, so adding 8 hours gives 08:00 on the first selected
        ' day.
        Dim DtStartWhenNoTimeSelected As DateTime = SelectionStart.AddHours(8)
        Dim DtEndWhenNoTimeSelected As DateTime

        ' A single day gives zero duration. A longer range ends at 17:00 on SelectionEnd's
        ' day, e.g. 3–5 May gives 3 May 08:00 to 5 May 17:00.
        If DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Hour, SelectionStart, SelectionEnd) > 23 Then
            DtEndWhenNoTimeSelected = SelectionEnd.AddHours(17)
        Else
            DtEndWhenNoTimeSelected = DtStartWhenNoTimeSelected
        End If

        ' The activity is offered for the current contact only, wrapped as a one-item contact
        ' list. The host's activity manager handles the scheduling.
        ActApplication.Instance.UIActivityManager.ScheduleNewActivity(acty, DtStartWhenNoTimeSelected, DtEndWhenNoTimeSelected, ActApplication.Instance.ActFramework.Contacts.GetContactAsContactList(ActApplication.Instance.ApplicationState.CurrentContact))


    End Sub
    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        Return False
    End Function
    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        Return False
    End Function
    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Defaults to "Call" until another type is chosen.
    ''' </summary>
    Private _ActyType As String = "Call"
    <Editor(GetType(ActivityTypesEditor), GetType(UITypeEditor)), _
    Description("The types of activities reported by the panel."), _
    Category("Behavior")> _
    Public Property DefaultActivityType() As String
        Get
            Return _ActyType
        End Get
        Set(ByVal strValue As String)
            ' In Visual Basic, Nothing compares equal to String.Empty, so both empty and Nothing
            ' assignments keep the previous type.
            If strValue <> String.Empty Then
                _ActyType = strValue
            End If
        End Set
    End Property

#Region "AboutOnRightClick"
    Private Sub MonthCalendar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Only the right button opens the About window, after the same lazy registration setup
        ' used for date selection.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If
            ThisAddon.Registration.ShowAboutWindow()
        End If
    End Sub


#End Region


End Class
End Namespace
