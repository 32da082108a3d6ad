' A layout control bound to one field of the layout's records: once its list component connects,
' it follows that list's CurrencyManager and, on each position change or list reset, shows the
' icon of the first of ten conditions the current record's field value meets, else the icon for
' none. ControlDesigner sets the bound field when the control is placed. The add-on's registration
' is created on first need, both on connect and on a right-click, because RecordChanged reads it.
Imports System.ComponentModel
Imports Act.Shared.ComponentModel
Imports Act.Framework.ComponentModel

Namespace Component
''' <summary>
''' The Notifier Pack's notifier on a layout (written here: the part held its icon control and its
''' condition rule, which this joins): the icon of the first of the ten conditions that the bound field
''' of the current record meets, else the icon for none. A right-click on the icon shows About.
''' </summary>
<Designer(GetType(ControlDesigner))>
<LayoutToolboxItemFriendlyName()>
<ToolboxItemFilter("Standard")>
<CustomControl(True)>
Public Class Notifier
    Inherits NotifierControl
    Implements IMutableEntityFieldBoundControl
    Implements IUpdateableComponent

    Private dataSource As MutableEntityListComponent
    Private ListManager As CurrencyManager
    Private _Field As Act.Framework.MutableEntities.MutableEntityFieldDescriptor

    Public Sub New()
        AddHandler PictureMouseDown, AddressOf Notifier_MouseDown
    End Sub

    Public Shared ReadOnly Property LayoutToolboxFriendlyName As String
        Get
            Return "Notifier"
        End Get
    End Property

    Private Sub OnConnected()
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ' Nothing is hooked in design mode or before a binding context and entity list exist.
        If dataSource Is Nothing OrElse Me.BindingContext Is Nothing OrElse Me.DesignMode OrElse dataSource.MutableEntityList Is Nothing Then Return
        ' Handlers of an earlier manager are removed first, so a repeated connect does not leave
        ' the control following two managers.
        If ListManager IsNot Nothing Then
            RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
            RemoveHandler ListManager.ListChanged, AddressOf ListChanged
        End If
        ListManager = DirectCast(Me.BindingContext(dataSource.MutableEntityList), CurrencyManager)
        AddHandler ListManager.PositionChanged, AddressOf RecordChanged
        AddHandler ListManager.ListChanged, AddressOf ListChanged
        If Not Notifiers.Contains(Me) Then Notifiers.Add(Me)
        ' Shows the current record's icon at once instead of waiting for the first move.
        RecordChanged(Nothing, Nothing)
    End Sub

    Private Sub ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
        ' Only a reset redraws; added, changed or deleted items leave the icon as it is.
        If e.ListChangedType = ListChangedType.Reset Then RecordChanged(Nothing, Nothing)
    End Sub

    ''' <summary>Shows the icon of the current record; none for a user whose trial is over.</summary>
    Private Sub RecordChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Cleared first so every early return below leaves no icon.
        Image = Nothing
        If Not ThisAddon.Registration.IsCurrentUserAuthorized OrElse FieldDescriptor Is Nothing Then Return
        ' An empty list or no current position shows no icon.
        If ListManager.Count = 0 OrElse ListManager.Position < 0 Then Return
        Dim value As Object = FieldDescriptor.GetValue(ListManager.Current)
        Dim conditions As String() = {Condition01, Condition02, Condition03, Condition04, Condition05, Condition06, Condition07, Condition08, Condition09, Condition10}
        Dim icons As NotifierIcon() = {ImageCondition01Met, ImageCondition02Met, ImageCondition03Met, ImageCondition04Met, ImageCondition05Met, ImageCondition06Met, ImageCondition07Met, ImageCondition08Met, ImageCondition09Met, ImageCondition10Met}
        ' Conditions are tried in order and the first met wins: if conditions 2 and 5 both hold,
        ' icon 2 is shown with index 2; index 0 stands for none met.
        For i As Integer = 0 To 9
            If ConditionIsMet(conditions(i), value) Then
                Image = GetImage(icons(i), i + 1)
                Return
            End If
        Next
        Image = GetImage(ImageNoConditionMet, 0)
    End Sub

    Private Sub Notifier_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Right Then Return
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Public Property FieldDescriptor As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements IMutableEntityFieldBoundControl.FieldDescriptor
        Get
            Return _Field
        End Get
        Set(ByVal Value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
            _Field = Value
        End Set
    End Property

    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IMutableEntityFieldBoundControl.GetFieldTypeFilter
        Return Nothing
    End Function

    Public Property ListComponent As MutableEntityListComponent Implements IMutableEntityFieldBoundControl.ListComponent
        Get
            Return dataSource
        End Get
        Set(ByVal Value As MutableEntityListComponent)
            dataSource = Value
            ' OnConnected runs on this component's Connected event, which hooks the list manager.
            If dataSource IsNot Nothing Then AddHandler dataSource.Connected, AddressOf OnConnected
        End Set
    End Property

    Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
    End Sub
End Class
End Namespace
