' Binding runs in a chain: the host sets one of the three list properties, SetList hooks that
' list's Connected event, and OnConnected takes the list's CurrencyManager and follows its
' PositionChanged. Each record change reads the field into Texte and either shows it at once or
' arms Timer1, whose ticks slide the text by stepping FirstLetter. The contact, company and group
' properties share one list field and one descriptor field, so setting any of them replaces the
' others.
Imports System.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Shared.ComponentModel
Imports Teroid.MultiSegmentDisplay

Namespace CustomComponent
    ''' <summary>
    ''' The electronic board: the bound field
    ''' of the current contact, company or group on a segment display. With Scroll on, the text runs
    ''' in from the right, one character a tick at the ScrollingSpeed, and starts again once gone.
    ''' </summary>
    <CustomControl(True), ToolboxItemFilter("Standard"), Tabable(True), LayoutToolboxItemFriendlyName(),
     Designer(GetType(MyControlDesigner))>
    Public Class EBoard
        Inherits MultiSegmentDisplay
        Implements IContactFieldBoundControl, ICompanyFieldBoundControl, IGroupFieldBoundControl

        ''' <summary>
        ''' New boards start at Slow, the enum's first value; RecordChanged maps Slow, Medium and
        ''' Fast to ticks of 700, 500 and 300 ms.
        ''' </summary>
        Public Enum Speed
            Slow
            Medium
            Fast
        End Enum

        Private _Field As DBFieldDescriptor
        Private _List As MutableEntityListComponent
        Private Manager As CurrencyManager
        Private WithEvents Timer1 As New Timer
        Private Texte As String = ""
        ''' <summary>
        ''' Position of the first character shown: negative values stand for leading blanks,
        ''' positive ones are a 1-based index into Texte.
        ''' </summary>
        Private FirstLetter As Integer

        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "EBoard"
            End Get
        End Property

        <Browsable(False)>
        Public Property LayoutType() As MyControlDesigner.LayoutType

        <Category("Behavior")>
        Public Property ScrollingSpeed() As Speed

        <Category("Behavior")>
        Public Property Scroll() As Boolean

        Private Sub SetList(ByVal list As MutableEntityListComponent)
            ' The old list is unhooked first so its Connected event no longer reaches this board.
            If _List IsNot Nothing Then RemoveHandler _List.Connected, AddressOf OnConnected
            _List = list
            If _List IsNot Nothing Then AddHandler _List.Connected, AddressOf OnConnected
        End Sub

        Private Sub OnConnected()
            ' Nothing is bound in the designer or before the control has a binding context.
            If _List.MutableEntityList Is Nothing OrElse BindingContext Is Nothing OrElse DesignMode Then Return
            ' Dropping the old manager's handler leaves one manager driving the board after a
            ' reconnect.
            If Manager IsNot Nothing Then RemoveHandler Manager.PositionChanged, AddressOf RecordChanged
            Manager = CType(BindingContext(_List.MutableEntityList), CurrencyManager)
            AddHandler Manager.PositionChanged, AddressOf RecordChanged
            ' Called directly so the current record shows without waiting for a move.
            RecordChanged(Nothing, Nothing)
        End Sub

        ''' <summary>Shows the field of the record the layout moved to; a scrolling board starts it off the right edge.</summary>
        Private Sub RecordChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' A position below 0 means the list has no current record; the board then keeps what
            ' it showed.
            If _Field Is Nothing OrElse Manager.Position < 0 Then Return
            Dim value = _Field.GetValue(Manager.Current)
            Texte = If(value Is Nothing OrElse value Is DBNull.Value, "", value.ToString())
            FirstLetter = -NumberOfCharacters
            Timer1.Enabled = Scroll
            If Scroll Then
                Timer1.Interval = If(ScrollingSpeed = Speed.Slow, 700, If(ScrollingSpeed = Speed.Medium, 500, 300))
                DisplayText = ""
            Else
                DisplayText = Texte
            End If
        End Sub

        Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
            ' With NumberOfCharacters 4 and Texte "ABC", FirstLetter runs -4 up to 0, padding with
            ' that many blanks; 1 shows "ABC" again through Mid, 2 shows "BC", 3 shows "C", then 4
            ' passes the length and the next tick starts again from blanks.
            DisplayText = If(FirstLetter > 0, Mid(Texte, FirstLetter), Space(-FirstLetter) & Texte)
            FirstLetter += 1
            If FirstLetter > Texte.Length Then FirstLetter = -NumberOfCharacters
        End Sub

        Public Property ContactListComponent() As ContactListComponent Implements IContactListBoundControl.ContactListComponent
            Get
                ' Each getter casts the shared list, so it returns Nothing when the list set is of
                ' another kind.
                Return TryCast(_List, ContactListComponent)
            End Get
            Set(ByVal value As ContactListComponent)
                SetList(value)
            End Set
        End Property

        Public Property CompanyListComponent() As CompanyListComponent Implements ICompanyListBoundControl.CompanyListComponent
            Get
                Return TryCast(_List, CompanyListComponent)
            End Get
            Set(ByVal value As CompanyListComponent)
                SetList(value)
            End Set
        End Property

        Public Property GroupListComponent() As GroupListComponent Implements IGroupFieldBoundControl.GroupListComponent
            Get
                Return TryCast(_List, GroupListComponent)
            End Get
            Set(ByVal value As GroupListComponent)
                SetList(value)
            End Set
        End Property

        Public Property ContactFieldDescriptor() As ContactFieldDescriptor Implements IContactFieldBoundControl.ContactFieldDescriptor
            Get
                ' Likewise for the field: only the getter matching the stored descriptor's kind
                ' returns it.
                Return TryCast(_Field, ContactFieldDescriptor)
            End Get
            Set(ByVal value As ContactFieldDescriptor)
                _Field = value
            End Set
        End Property

        Public Property CompanyFieldDescriptor() As CompanyFieldDescriptor Implements ICompanyFieldBoundControl.CompanyFieldDescriptor
            Get
                Return TryCast(_Field, CompanyFieldDescriptor)
            End Get
            Set(ByVal value As CompanyFieldDescriptor)
                _Field = value
            End Set
        End Property

        Public Property GroupFieldDescriptor() As GroupFieldDescriptor Implements IGroupFieldBoundControl.GroupFieldDescriptor
            Get
                Return TryCast(_Field, GroupFieldDescriptor)
            End Get
            Set(ByVal value As GroupFieldDescriptor)
                _Field = value
            End Set
        End Property

        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IContactFieldBoundControl.GetFieldTypeFilter, ICompanyFieldBoundControl.GetFieldTypeFilter, IGroupFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function

        ''' <summary>The board only shows its field, so it has nothing to write back.</summary>
        Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
        End Sub
    End Class
End Namespace
