Imports Act.Framework.Database
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel
Imports Act.Framework
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Runtime.InteropServices
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports Act.UI
Imports Fenmelix.AlleVo
Imports Teroid.MultiSegmentDisplay

''' <remarks>Major version change = ACT version change.  Minor version change = new feature.  Revision change = bug fix.</remarks>
<CustomControl(True)>
<ToolboxItemFilter("Standard")>
<System.ComponentModel.Designer(GetType(MyControlDesigner))>
<LayoutToolboxItemFriendlyName()>
<Tabable(True)>
Public Class EBoard
    Inherits MultiSegmentDisplay
    Implements IMutableEntityFieldBoundControl
    Implements IUpdateableComponent

    Dim dataSource As MutableEntityListComponent
    Dim ListManager As CurrencyManager 'Pointer vers la liste des données
    Private _Field As DBFieldDescriptor
    Private _currentRecordAccordingToListManagerEvents As Object

    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Timer1 As Timer

    Private _Scroll As Boolean
    Private _Speed As Speed

    Public Enum Speed
        Slow
        Medium
        Fast
        VeryFast
    End Enum

    <Category("Behavior")> _
    Public Property TextScroll() As Boolean
        Get
            Return _Scroll
        End Get
        Set(ByVal Value As Boolean)
            _Scroll = Value
        End Set
    End Property

    <Category("Behavior")> _
    Public Property TextScrollingSpeed() As Speed
        Get
            Return _Speed
        End Get
        Set(ByVal Value As Speed)
            _Speed = Value
        End Set
    End Property


    Dim textboxForm As frmTextbox

    <StructLayout(LayoutKind.Sequential)> Private Structure RECT
        Dim left As Integer, top As Integer, right As Integer, bottom As Integer
    End Structure

    Private sDecimal As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

    Private Texte As String
    Private bTooShort As String
    Private FirstLetter As Short
    Private Rectan As RECT

#Region " Methodes "

    Private Sub EBoard_Click(sender As Object, e As EventArgs) Handles Me.Click
        ' Users who are not authorized see "Click to register", and clicking opens the
        ' registration window.
        If Not ThisAddon.Registration.IsCurrentUserAuthorized Then
            Register(sender, e)
        End If
    End Sub

    Private Sub MultiSegment_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        'This code will perform the validation at runtime and at design time (on the Layout with the Layout designer)
        LicenceKey = CStr(1862963078195749L)
    End Sub

    Private Sub EBoard_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        If ThisAddon.Registration.IsCurrentUserAuthorized Then
            ' GetWindowRect gives screen coordinates. The edit form opens directly under the
            ' control at the same width.
            GetWindowRect(Me.Handle, Rectan)
            textboxForm = New frmTextbox(Me.Width, Rectan.left, Rectan.top + Me.Height, GetFieldValue)
            If textboxForm.ShowDialog = DialogResult.OK Then
                UpdateField(textboxForm.ReturnedValue)
                ' The stored value is re-read after saving, and the display and timer are
                ' restarted for it.
                RecordChanged(Nothing, Nothing)
            End If
            textboxForm.Dispose()
        Else
            Register(sender, e)
        End If

    End Sub

    Dim eMouseEventsArgs As MouseEventArgs

    ''' <summary>
    ''' The last mouse arguments are kept whatever the button; only the right button opens the
    ''' menu.
    ''' </summary>
    Private Sub RightClick(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        eMouseEventsArgs = e
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ShowMenu(sender, e)
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' bTooShort holds "True" or "False" as text, and Nothing means it has not been
            ' worked out yet. Refresh_Bar sets it for each record, so this only fills it on
            ' the first tick.
            If bTooShort Is Nothing Then
                'On vérifie si le programme avait déjà été lancé
                Texte = GetFieldValue()
                Try
                    bTooShort = CStr(Texte.Length < NumberOfCharacters)
                Catch exc As Exception
                    ' With no current record or no bound field, GetFieldValue gives Nothing
                    ' and Texte.Length throws. The timer is then stopped so it does not fail
                    ' on every tick.
                    Timer1.Enabled = False
                    Exit Sub
                End Try
            End If
        Catch exc As Exception
        End Try

        ' Once the text is scrolling, FirstLetter is the 1-based start position in Texte, and
        ' zero or negative means that many leading blanks. For example, with 10 characters and
        ' "HELLO", it counts -10 (ten blanks then HELLO), then -9 and so on up to 0 (HELLO),
        ' then 1 (HELLO) and 2 (ELLO), up to 5 (O). At 6 it wraps back to -10, so the text
        ' re-enters from the right.
        If CBool(bTooShort) Then
            If FirstLetter > 0 Then
                DisplayText = Mid(Texte, FirstLetter)
            Else
                DisplayText = Space(-FirstLetter) & Texte
            End If
            FirstLetter += CShort(1)
            If FirstLetter > Texte.Length Then
                FirstLetter = CShort(-NumberOfCharacters)
            End If
        Else
            ' A text longer than the display is cut to a window of NumberOfCharacters starting
            ' at FirstLetter. This walks the whole text across the segments.
            If FirstLetter > 0 Then
                DisplayText = Mid(Texte, FirstLetter, NumberOfCharacters)
            Else
                DisplayText = Space(-FirstLetter) & Texte
            End If
            FirstLetter += CShort(1)
            If FirstLetter > Texte.Length Then
                FirstLetter = CShort(-NumberOfCharacters)
            End If
        End If
    End Sub

    Private Declare Function GetWindowRect Lib "user32" (ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Integer

#End Region

#Region " Looking for Act Datasource "

    Private Sub OnConnected()
        ' Registration is created lazily on the first connection, because Initialize and
        ' Refresh_Bar read IsCurrentUserAuthorized.
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ' Binding to the record list happens only at run time; in the layout designer the
        ' control stays unbound.
        If dataSource IsNot Nothing And BindingContext IsNot Nothing And Not DesignMode Then
            Try
                If dataSource.MutableEntityList IsNot Nothing Then
                    ' The old handlers are removed before the new ones are added, so a
                    ' repeated Connected event does not subscribe RecordChanged twice.
                    If ListManager IsNot Nothing Then
                        'Unsubscribe previously added handlers
                        RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
                        RemoveHandler ListManager.ListChanged, AddressOf ListChanged
                    End If
                    ListManager = CType(BindingContext(dataSource.MutableEntityList), CurrencyManager)
                    AddHandler ListManager.PositionChanged, AddressOf RecordChanged
                    AddHandler ListManager.ListChanged, AddressOf ListChanged
                    'Show the current record (if any)
                    RecordChanged(Nothing, Nothing)
                End If
            Catch
                'Do nothing
            End Try
        End If

    End Sub

    Private Sub ListChanged(sender As Object, e As ListChangedEventArgs)
        ' Only a full reset of the list redraws; other list changes are left to
        ' PositionChanged.
        If e.ListChangedType = ListChangedType.Reset Then
            RecordChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub RecordChanged(sender As Object, e As EventArgs)
        ' Both conditions are needed: an empty list or position -1 means there is no current
        ' record to show.
        If ListManager.Count > 0 And ListManager.Position > -1 Then
            Try
                ' The record is remembered here so UpdateField can check it is still the
                ' application's current record.
                _currentRecordAccordingToListManagerEvents = ListManager.Current
            Catch exc As Exception
            End Try

            If _currentRecordAccordingToListManagerEvents IsNot Nothing Then
                Try
                    Controls.Remove(Me.TextBox1)
                Catch exc As Exception
                End Try
                ' Initialize must run before Refresh_Bar because it clears DisplayText and
                ' resets the timer.
                Initialize()
                Refresh_Bar(_currentRecordAccordingToListManagerEvents)
            End If
        End If
    End Sub

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "EBoard"
        End Get
    End Property

#End Region

#Region " Properties "

    Public ReadOnly Property version As String
        Get
            'this is the way to get the assembly version : FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductVersion
            Return ThisAddon.Version
        End Get
    End Property


#End Region

#Region " Helpers "

    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        'Return True if the control, by default should be considered as a label by the magic panel.  The MP looks to see whether a label has been attached to this closely positioned control
        Return False
    End Function

    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        'Return True if the other control should be considered as the label of this control by the magic panel (e.g. this control has no label by nature).
        Return False
    End Function

    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return False
    End Function

#End Region

#Region " User Code "


    Private Sub Initialize()
        If ThisAddon.Registration.IsCurrentUserAuthorized Then
            ' Cleared first because Refresh_Bar only writes DisplayText when not scrolling,
            ' and the timer then fills it on its first tick.
            DisplayText = ""
            ' Timer1 is declared WithEvents, so assigning a new Timer moves the Timer1_Tick
            ' handler onto the new instance. This runs on every record change.
            If Timer1 IsNot Nothing Then Timer1.Dispose()
            Timer1 = New Timer
            ' Without scrolling the timer stays off, and Refresh_Bar writes the full text
            ' directly.
            If _Scroll Then
                Timer1.Enabled = True
                ' These intervals are the milliseconds per one-character scroll step. Slower
                ' speeds use longer intervals.
                Select Case _Speed
                    Case Speed.Slow : Timer1.Interval = 700
                    Case Speed.Medium : Timer1.Interval = 500
                    Case Speed.Fast : Timer1.Interval = 300
                    Case Speed.VeryFast : Timer1.Interval = 150
                End Select
            End If
        Else
            DisplayText = "Click to register"
        End If
    End Sub

    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        ' The control is never allowed below 4 by 4 pixels, whatever size is requested.
        If width < 4 Then width = 4
        If height < 4 Then height = 4
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub


    Private Sub Refresh_Bar(ByVal c As Object)
        'Quand la programme est lancé ou quand une fiche est inséré
        If ThisAddon.Registration.IsCurrentUserAuthorized Then
            If c IsNot Nothing Then
                If _Field IsNot Nothing Then
                    ' An empty value clears the display, and Texte keeps its previous value
                    ' only while the field is non-empty.
                    If _Field.GetValue(c) <> "" Then
                        Texte = CStr(_Field.GetValue(c))
                        ' The short/long decision is recomputed for every record, since the
                        ' timer reuses it.
                        bTooShort = CStr(Texte.Length < NumberOfCharacters)
                        ' While scrolling, the timer owns DisplayText, so the full text is
                        ' only written when scrolling is off.
                        If Not TextScroll Then
                            DisplayText = Texte
                        End If
                    Else
                        Texte = ""
                        DisplayText = ""
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub UpdateField(ByVal Value As Object)
        Dim c As Object = Nothing
        If ListManager.Count > 0 And ListManager.Position > -1 Then
            c = ListManager.Current
        End If
        If c IsNot Nothing Then
            If _Field IsNot Nothing Then
                'Check whether we are still in the same record (e.g. another function may have been executed since then).
                'For 1-1 forms: the Datasource (Listmanager/EntityList.Current) contains two versions of the same record (linked by the ID).
                'This is an issue if two tab sheets consist of two different Layouts/containers on the same page that are both bound to the same form/datasource, whereby the datasource is a 1-1 form.
                'In that case: StrVal = _Field.GetValue(c) retrieves values from an obsolete record that was previously visited.
                'So, when such a function is executed then we always fetch the CurrentRecord (cfr. events OnRecordSelected, OnRecordInserted) instead of relying on the Listmanager to fetch the Current record
                If _currentRecordAccordingToListManagerEvents Is ACTFunctions.GetCurrentRecord(ActApplication.Instance) Then

                    Select Case _Field.ACTFieldType
                        Case FieldDataType.ShortAlphaNumeric, FieldDataType.VeryShortAlphaNumeric, FieldDataType.LongAlphaNumeric, _
                             FieldDataType.MediumAlphaNumeric, FieldDataType.HugeAlphaNumeric
                            _Field.SetValue(c, Value)
                            c.Update()

                        Case FieldDataType.DecimalUnsigned, FieldDataType.DecimalSigned
                            If IsNumeric(Value) Then
                                'Check the Decimal Precision
                                Dim decNbrDec As Integer = -1
                                Try
                                    ' The precision is read from the first field attribute. If
                                    ' that is not a DecimalPrecisionAttribute, decNbrDec stays
                                    ' -1 and the value is stored unrounded.
                                    Dim prec As MutableEntities.DecimalPrecisionAttribute = CType(_Field.Attributes.Item(0), MutableEntities.DecimalPrecisionAttribute)
                                    decNbrDec = prec.Right
                                Catch exc As Exception
                                End Try

                                Dim NewVal As Decimal
                                If decNbrDec <> -1 Then
                                    ' The value is rounded to the field's decimal places
                                    ' before saving. For example, with 2 places the pattern is
                                    ' "0.00" and 3.14159 becomes
                                    ' 3.14.
                                    NewVal = CDec(Format(CDec(Value), "0." & StrDup(decNbrDec, "0")))
                                Else
                                    NewVal = CDec(Value)
                                End If

                                _Field.SetValue(c, NewVal)
                                c.Update()
                            End If

                        Case FieldDataType.Date
                            If IsNumeric(Value) Then
                                'acDataBase gives an error when assigning a strangely formatted string to _Field.SetValue (Like 15/04/20030)
                                Dim StrVal As Integer = CInt(CDec(Value).ToString("0"))
                                _Field.SetValue(c, StrVal)
                                c.Update()
                            ElseIf Value = "" Then
                                _Field.SetValue(c, "")
                                c.Update()
                            End If

                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no current record or no bound field. Callers must handle
    ''' that before using the text.
    ''' </summary>
    Private Function GetFieldValue() As String
        Dim c As Object = Nothing
        If ListManager.Count > 0 And ListManager.Position > -1 Then
            c = ListManager.Current
        End If
        If c IsNot Nothing Then
            If _Field IsNot Nothing Then
                Return CStr(_Field.GetValue(c))
            End If
        End If
        Return Nothing
    End Function

    Friend WithEvents ContextMenu1 As ContextMenu
    Friend WithEvents mnuSep, mnuOnlineHelp, mnuAbout As MenuItem

    Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Initialize context menu
        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New ContextMenu
        mnuSep = New MenuItem()
        mnuAbout = New MenuItem()
        mnuOnlineHelp = New MenuItem()
        ContextMenu1.MenuItems.AddRange( _
            New MenuItem() {mnuOnlineHelp, mnuSep, mnuAbout})
        ' Initialize submenu-file menuitems
        mnuOnlineHelp.Index = 0
        mnuOnlineHelp.Text = "Online help"
        mnuSep.Index = 1
        mnuSep.Text = "-"
        mnuAbout.Index = 2
        mnuAbout.Text = "About..."

        AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
        AddHandler mnuAbout.Click, AddressOf [Register]

        ' Show menu when right mouse button is pressed.
        ContextMenu1.Show(Me, New Point(e.X, e.Y))
    End Sub

    Private Sub OnlineHelp(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.OpenOnlineManual()
    End Sub

    Private Sub [Register](ByVal sender As Object, ByVal e As EventArgs)
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

#End Region

#Region "IMutableEntityFieldBoundControl"
    Public Property FieldDescriptor() As MutableEntities.MutableEntityFieldDescriptor Implements IMutableEntityFieldBoundControl.FieldDescriptor
        Get
            Return _Field
        End Get
        Set(ByVal Value As MutableEntities.MutableEntityFieldDescriptor)
            _Field = Value
        End Set
    End Property

    Public Function GetFieldTypeFilter() As FieldDataType() Implements IMutableEntityFieldBoundControl.GetFieldTypeFilter
        Return Nothing
    End Function

    Public Property ListComponent() As MutableEntityListComponent Implements IMutableEntityFieldBoundControl.ListComponent
        Get
            Return dataSource
        End Get
        Set(ByVal Value As MutableEntityListComponent)
            ' Setting a data source only subscribes to Connected; the binding itself happens
            ' in OnConnected.
            dataSource = Value
            If dataSource IsNot Nothing Then
                AddHandler dataSource.Connected, AddressOf OnConnected
                Exit Property
            End If
        End Set
    End Property

#End Region


    Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
        If Me.TextBox1 IsNot Nothing Then
            'On met à jour le champ avec ce qui est tapé ds la textbox
            UpdateField(TextBox1.Text)
        End If
    End Sub
End Class

Public Class MyControlDesigner
    Inherits LayoutControlDesigner

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As IDictionary)
        MyBase.InitializeNewComponent(defaultValues)

        ' Set the initial values for control
        Dim ctl As EBoard = CType(Me.Control, EBoard)
        ' New controls start with segment size 1 and 10 characters, then the author is asked
        ' for the field at once.
        ctl.SegmentSize = 1
        ctl.NumberOfCharacters = 10

        SelectField() 'Select the Act Field

    End Sub

    Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)
        'This function defines which properties should not be shown in the designer

        properties.Remove("ImageList")
        properties.Remove("ImageIndex")

        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")


        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")


        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("ListComponent")
        properties.Remove("ACTAPPL")

        properties.Remove("RightToLeft")
        properties.Remove("ImeMode")
        properties.Remove("Font")

        'Mutablecore specific
        properties.Remove("LicenceKey")
        properties.Remove("Licensed")
        properties.Remove("Characters")

        'Container specific
        properties.Remove("AutoScroll")
        properties.Remove("AutoScrollMargin")
        properties.Remove("AutoScrollMinSize")
        properties.Remove("DockPadding")
        properties.Remove("AutoValidate")

        properties.Remove("ContextMenuStrip")

        ' The properties are removed before the base call, so the base designer only sees what
        ' is left.
        MyBase.PreFilterProperties(properties)
    End Sub

    Private Sub SelectField()
        Dim layoutTableType As ACTFunctions.TableType

        'Let the programmer select the Act Field
        layoutTableType = Fenmelix.AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(MyBase.Component.Site.Container.Components)
        If layoutTableType = ACTFunctions.TableType.UNKNOWN Then
            Dim FormChooseLayoutType As New Fenmelix.ACTExpo.FormChooseLayoutType
            FormChooseLayoutType.ShowDialog()
            layoutTableType = FormChooseLayoutType.Returned
        End If


        Dim frmAField As New Fenmelix.AlleVo.FormFields(ActApplication.Instance, layoutTableType, FormFields.FieldTypes.All, "Select a field", "Field that contains the data you want displayed in the E-board")

        If frmAField.ShowDialog = DialogResult.OK Then
            'The Act field is automatically stored in the property Field (cfr. interface)
            Dim acFieldBoundControl As IMutableEntityFieldBoundControl = CType(Me.Control, IMutableEntityFieldBoundControl)
            ' Setting the field through the interface stores it in _Field on the control.
            acFieldBoundControl.FieldDescriptor = frmAField.ReturnedField
        End If
    End Sub

End Class
