' Wraps one field control of the ACT UI so that entering it, leaving it and changing its value are
' reported through three events of its own. The constructor finds the control's field descriptor
' by late-bound probing, then subscribes to the control's Enter and Validated events and to the
' application's current-record change events. On Enter the field's value and the current contact
' ID are saved. On Validated the value is read again, and ValidatedValueChanged fires only when
' the value differs and the same contact is still current. A shared last-entered name links all
' instances, and FlashControl uses a timer to recolor the control for a few seconds.
Imports System.Windows.Forms
Imports System.Windows.Forms.Control
Imports Act.Framework
Imports Act.Framework.Teams
Imports Act.Framework.ComponentModel
Imports Act.UI
Imports Act.Framework.Phones

''' <summary>
''' Instances sort by field type first and then by column name through CompareTo.
''' </summary>
Public Class ACTFieldControl : Implements System.IComparable

    'Variables
    Private _ActControlObject As Object
    ''' <summary>
    ''' The control whose Enter and Validated events are hooked and whose colors FlashControl
    ''' changes.
    ''' </summary>
    Private _ActControl As Control
    Private _Field As DBFieldDescriptor
    ''' <summary>
    ''' Baseline value taken on Enter or on a record change and compared on Validated. Nothing means
    ''' there is no baseline, so no change event can fire.
    ''' </summary>
    Private origValue As String
    ''' <summary>
    ''' Current contact ID captured on Enter; a change is reported only if the same contact is still
    ''' current at Validated.
    ''' </summary>
    Private origID As String
    Private _Parent As ContainerControl
    ''' <summary>
    ''' When set, the Value getter reads from this control instead of _ActControlObject. The setter
    ''' never writes to it, and it is only assigned for non-company fields.
    ''' </summary>
    Private _Control As Control
    Public Event Validated(ByVal ac As ACTFieldControl)
    Public Event ValidatedValueChanged(ByVal ac As ACTFieldControl)
    Public Event Enter(ByVal ac As ACTFieldControl)

    ''' <summary>
    ''' If none of the three descriptor probes succeeds, this keeps its default of 0 (Contact) and
    ''' _Field stays Nothing.
    ''' </summary>
    Private _ft As FType

    Private Const DateFieldPlaceHolder As String = "(None)"

    Private _ACTAPP As ActApplication

    Public Enum FType As Integer
        Contact = 0
        Company = 1
        Group = 2
    End Enum

    ''' <summary>
    ''' Last Enter Event Fired
    ''' </summary>
    Private Shared LastEnter As String

    ''' <summary>
    ''' Last Validate Event Fired
    ''' </summary>
    Private Shared LastValidated As String

    Public Sub New(ByVal ACTAPP As ActApplication, ByVal ControlObject As Object, ByVal Control As Control, ByVal GetParent As Boolean)

        _ACTAPP = ACTAPP

        _ActControlObject = ControlObject
        _ActControl = Control
        ' GetContainer starts its search from the parent of this parent, so the nearest candidate
        ' is the control's grandparent.
        If GetParent = True Then _Parent = GetContainer(_ActControl.Parent)

        ' Descriptor properties are probed in the order Contact, Company, Group. The first one
        ' that exists on the late-bound object fixes both _Field and _ft.
        Try
            _Field = _ActControlObject.ContactFieldDescriptor
            _ft = FType.Contact
        Catch ex As Exception
            Try
                _Field = _ActControlObject.CompanyFieldDescriptor
                _ft = FType.Company
            Catch
                Try
                    _Field = _ActControlObject.GroupFieldDescriptor
                    _ft = FType.Group
                Catch
                End Try
            End Try
        End Try

        ' Removing each handler first keeps it from being attached twice for this instance.
        ' Removing a handler that was never added does nothing.
        RemoveHandler _ActControl.Enter, AddressOf Me.ACTControl_Enter
        RemoveHandler _ActControl.Validated, AddressOf Me.ACTControl_Validated
        RemoveHandler _ACTAPP.CurrentContactChanged, AddressOf Me.ACTAPP_RecordChanged
        RemoveHandler _ACTAPP.CurrentCompanyChanged, AddressOf Me.ACTAPP_RecordChanged
        RemoveHandler _ACTAPP.CurrentGroupChanged, AddressOf Me.ACTAPP_RecordChanged

        AddHandler _ActControl.Enter, AddressOf Me.ACTControl_Enter
        AddHandler _ActControl.Validated, AddressOf Me.ACTControl_Validated
        AddHandler _ACTAPP.CurrentContactChanged, AddressOf Me.ACTAPP_RecordChanged
        AddHandler _ACTAPP.CurrentCompanyChanged, AddressOf Me.ACTAPP_RecordChanged
        AddHandler _ACTAPP.CurrentGroupChanged, AddressOf Me.ACTAPP_RecordChanged

        ' Name dereferences _Field, so it throws when no descriptor was found; the Try keeps
        ' logging from failing construction.
        Try
            Plugin.Log.Write("Control Created: " & Me.Name)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Gets or Sets the Value of the Monitored Control
    ''' </summary>
    Public Property Value() As String
        Get
            Try
                If _Control IsNot Nothing Then
                    ' Types are matched by full name string. Checked is a Boolean returned as
                    ' String, so a check box reads as "True" or "False". Toggling one therefore
                    ' changes the value from "False" to "True".
                    If _Control.GetType().ToString = "Act.Framework.ComponentModel.ContactCheckBox" OrElse _Control.GetType().ToString = "Act.Framework.ComponentModel.CompanyCheckBox" OrElse _Control.GetType().ToString = "Act.Framework.ComponentModel.GroupCheckBox" Then
                        Dim c As CheckBox = CType(_Control, CheckBox)
                        Return c.Checked
                    Else
                        Return _Control.Text
                    End If
                Else
                    ' With no captured active control, the value comes from the late-bound object.
                    ' The branch is chosen by field type and then by the object's full type name.
                    Select Case _ft
                        Case FType.Contact
                            Select Case _ActControlObject.GetType().ToString
                                Case "Act.Framework.ComponentModel.ContactCheckBox"
                                    Return _ActControlObject.Checked
                                Case "Act.Framework.ComponentModel.ContactMemoControl"
                                    Return _ActControlObject.Text
                                Case "Act.UI.PickList.NuPicklistControl" 'GetCurrentValue can return a PhoneNumber object, so return its formatted number
                                    If TypeOf (_ActControlObject.GetCurrentValue()) Is PhoneNumber Then
                                        Dim ph As PhoneNumber = _ActControlObject.GetCurrentValue()
                                        Return ph.FormattedNumber
                                    Else
                                        Return _ActControlObject.GetCurrentValue()
                                    End If
                            End Select

                        Case FType.Company
                            Select Case _ActControlObject.GetType().ToString
                                Case "Act.Framework.ComponentModel.CompanyCheckBox"
                                    Return _ActControlObject.Checked
                                Case "Act.Framework.ComponentModel.CompanyMemoControl"
                                    Return _ActControlObject.Text
                                Case "Act.UI.PickList.CompanyPickListControl" 'GetCurrentValue can return a PhoneNumber object, so return its formatted number
                                    If TypeOf (_ActControlObject.GetCurrentValue()) Is PhoneNumber Then
                                        Dim ph As PhoneNumber = _ActControlObject.GetCurrentValue()
                                        Return ph.FormattedNumber
                                    Else
                                        Return _ActControlObject.GetCurrentValue()
                                    End If
                            End Select

                        Case FType.Group
                            Select Case _ActControlObject.GetType().ToString
                                Case "Act.Framework.ComponentModel.GroupCheckBox"
                                    Return _ActControlObject.Checked
                                Case "Act.Framework.ComponentModel.GroupMemoControl"
                                    Return _ActControlObject.Text
                                Case "Act.UI.PickList.GroupPickListControl" 'GetCurrentValue can return a PhoneNumber object, so return its formatted number
                                    If TypeOf (_ActControlObject.GetCurrentValue()) Is PhoneNumber Then
                                        Dim ph As PhoneNumber = _ActControlObject.GetCurrentValue()
                                        Return ph.FormattedNumber
                                    Else
                                        Return _ActControlObject.GetCurrentValue()
                                    End If
                            End Select
                    End Select
                End If
            Catch ex As Exception
                ' Any exception yields Nothing, as do types not listed above. VB string comparison
                ' treats Nothing as "", so such a read compares equal to the "" baseline that
                ' Enter stores.
                Return Nothing
            End Try

            Return Nothing
        End Get

        Set(ByVal Value As String)
            ' Writes always go to _ActControlObject. CBool accepts the "True"/"False" text the
            ' getter produces; text it cannot convert throws, the exception is swallowed, and the
            ' check box is left unchanged.
            Try
                Select Case _ft
                    Case FType.Contact
                        Select Case _ActControlObject.GetType().ToString
                            Case "Act.Framework.ComponentModel.ContactCheckBox"
                                _ActControlObject.Checked = CBool(Value)
                            Case "Act.Framework.ComponentModel.ContactMemoControl"
                                _ActControlObject.Text = Value
                            Case "Act.UI.PickList.NuPicklistControl"
                                ' Pick lists take the text in their inner Textbox, and Refresh
                                ' redisplays it.
                                _ActControlObject.Textbox.Text = Value
                                _ActControlObject.Refresh()
                        End Select
                    Case FType.Company
                        Select Case _ActControlObject.GetType().ToString
                            Case "Act.Framework.ComponentModel.CompanyCheckBox"
                                _ActControlObject.Checked = CBool(Value)
                            Case "Act.Framework.ComponentModel.CompanyMemoControl"
                                _ActControlObject.Text = Value
                            Case "Act.UI.PickList.CompanyPickListControl"
                                _ActControlObject.Textbox.Text = Value
                                _ActControlObject.Refresh()
                        End Select
                    Case FType.Group
                        Select Case _ActControlObject.GetType().ToString
                            Case "Act.Framework.ComponentModel.GroupCheckBox"
                                _ActControlObject.Checked = CBool(Value)
                            Case "Act.Framework.ComponentModel.GroupMemoControl"
                                _ActControlObject.Text = Value
                            Case "Act.UI.PickList.GroupPickListControl"
                                _ActControlObject.Textbox.Text = Value
                                _ActControlObject.Refresh()
                        End Select
                End Select
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Gets the DBFieldDescriptor (Databind Descriptor) for this Monitored Control
    ''' </summary>
    Public ReadOnly Property FieldDescriptor() As DBFieldDescriptor
        Get
            Return _Field
        End Get
    End Property

    ''' <summary>
    ''' Gets this Control's Field Type (i.e. Company, Contact or Group)
    ''' </summary>
    Public ReadOnly Property FieldType() As FType
        Get
            Return _ft
        End Get
    End Property

    ''' <summary>
    ''' Gets the Database ColumnName of this Monitored Control
    ''' </summary>
    Public ReadOnly Property ColumnName() As String
        Get
            Return _Field.ColumnName
        End Get
    End Property

    ''' <summary>
    ''' Gets the name of the Monitored Control (Combination of Tablename + ColumnName)
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            ' Formatted as table name, a dot, then column name. This string is the key stored in
            ' LastEnter and LastValidated.
            Return _Field.TableName & "." & _Field.ColumnName
        End Get
    End Property

    ''' <summary>
    ''' Gets the active control of the parent container captured by the Enter event
    ''' </summary>
    Public ReadOnly Property Control() As Control
        Get
            Return _Control
        End Get
    End Property

    ''' <summary>
    ''' Every instance receives record changes. Only the instance whose Name matches the last
    ''' entered field re-reads its baseline, and only in the three detail views, so the baseline
    ''' follows the value shown for the newly current record.
    ''' </summary>
    Sub ACTAPP_RecordChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If LastEnter = Me.Name Then
                Select Case _ACTAPP.CurrentView.GetType.ToString
                    Case "Act.UI.ContactViews.ContactDetailView", "Act.UI.Companies.Views.CompanyDetailView", "Act.UI.Groups.Views.GroupDetailView"
                        origValue = Me.Value
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    Sub ACTControl_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' LastEnter is Shared across all instances. A second Enter for the same field name before
        ' any Validated is ignored, so events and the baseline are not reset mid-edit.
        If LastEnter = Me.Name Then Return
        LastEnter = Me.Name
        RaiseEvent Enter(Me)
        Plugin.Log.Write("Monitored Enter Event Raised: " & Me.ColumnName)

        Try
            ' _Control is captured before the baseline is read, so origValue comes from the same
            ' source that Validated later reads.
            If _Parent IsNot Nothing AndAlso _ft <> FType.Company Then
                _Control = _Parent.ActiveControl
            End If
            origValue = Me.Value
            ' This is always the current contact's ID, whatever the field type.
            origID = Plugin.ACTAPPL.ApplicationState.CurrentContact.ID.ToString
        Catch ex As Exception
        End Try

        ' Even when reading failed, the baseline is set to "" rather than Nothing, so the
        ' comparison in Validated still runs.
        If origValue Is Nothing Then origValue = ""

    End Sub

    Sub ACTControl_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        If LastEnter = Me.ColumnName Then Return
        LastValidated = Me.Name
        ' Clearing the shared name lets the next Enter on any field, including this one, pass the
        ' guard.
        LastEnter = ""
        RaiseEvent Validated(Me)
        Plugin.Log.Write("Monitored Validated Event Raised: " & Me.ColumnName)

        Try

            ' For example, entering with "Smith" and leaving with "Smyth" on the same contact
            ' raises the change event. If another contact became current in between, the ID check
            ' suppresses it.
            If origValue IsNot Nothing Then
                If Me.Value <> origValue Then
                    If Plugin.ACTAPPL.ApplicationState.CurrentContact.ID.ToString = origID Then
                        RaiseEvent ValidatedValueChanged(Me)
                        Plugin.Log.Write("Monitored ValidatedValue Event Raised: " & Me.ColumnName)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        ' Resetting the baseline means a later Validated with no Enter in between cannot report a
        ' change.
        origValue = Nothing

    End Sub

    ''' <summary>
    ''' Tries up to four ancestors in turn. CType throws for an ancestor that is not a
    ''' ContainerControl, which moves on to the next level. A Nothing ancestor casts to Nothing
    ''' without throwing and is returned at once, and a break deeper in the chain throws and is
    ''' caught.
    ''' </summary>
    Private Function GetContainer(ByVal c As Control) As ContainerControl
        Try
            Return CType(c.Parent, ContainerControl)
        Catch
            Try
                Return CType(c.Parent.Parent, ContainerControl)
            Catch
                Try
                    Return CType(c.Parent.Parent.Parent, ContainerControl)
                Catch
                    Try
                        Return CType(c.Parent.Parent.Parent.Parent, ContainerControl)
                    Catch
                    End Try
                End Try
            End Try
        End Try
        Return Nothing
    End Function

    Public Overridable Function CompareTo(ByVal o As Object) As Integer Implements System.IComparable.CompareTo
        ' Any other object is reported as equal.
        If Not TypeOf o Is ACTFieldControl Then Return 0

        'Compares the Column name of two Monitored controls,  if they are equal we will assume the controls are equal
        Dim ac As ACTFieldControl = CType(o, ACTFieldControl)

        ' A Contact field "ZIP" sorts before a Company field "ADDRESS" (0 before 1) despite the
        ' names. Two fields of the same type compare by String.Compare on their column names.
        If ac.FieldType = Me._ft Then
            Return String.Compare(Me.ColumnName, ac.ColumnName)
        Else
            Return CInt(Me._ft).CompareTo(CInt(ac.FieldType))
        End If

    End Function

    ''' <summary>
    ''' Raises Enter directly without the LastEnter guard and without taking a baseline.
    ''' </summary>
    Public Sub RaiseEntryEvent()
        RaiseEvent Enter(Me)
        Try
            Plugin.Log.Write("Monitored Enter Event Raised: " & Me.ColumnName)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Raises Validated directly without clearing LastEnter or comparing values.
    ''' </summary>
    Public Sub RaiseExitEvent()
        RaiseEvent Validated(Me)
        Try
            Plugin.Log.Write("Monitored Exit Event Raised: " & Me.ColumnName)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Raises the change event unconditionally, independent of origValue and origID.
    ''' </summary>
    Public Sub RaiseChangeEvent()
        RaiseEvent ValidatedValueChanged(Me)
        Try
            Plugin.Log.Write("Monitored Change Event Raised: " & Me.ColumnName)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This is a Windows Forms Timer, so Tick runs on the UI thread. Declaring it WithEvents lets
    ''' the Handles clause wire up each new instance assigned here.
    ''' </summary>
    Friend WithEvents FlashTimer As Timer
    Dim OldBackColor As System.Drawing.Color
    Dim OldForeColor As System.Drawing.Color
    Dim FlashBackColor As System.Drawing.Color
    Dim FlashForeColor As System.Drawing.Color
    ''' <summary>
    ''' Number of ticks since the current flash began.
    ''' </summary>
    Dim Count As Integer

    ''' <summary>
    ''' Flashes the Acts control using the specific color
    ''' </summary>
    Public Sub FlashControl(ByVal BackColor As System.Drawing.Color, ByVal ForeColor As System.Drawing.Color)
        ' Returns early when the control already shows exactly these colors, so the flash colors
        ' are never captured as the originals.
        If Me._ActControl IsNot Nothing AndAlso _
           Me._ActControl.BackColor = BackColor AndAlso _
           Me._ActControl.ForeColor = ForeColor Then Exit Sub

        If _ActControl IsNot Nothing Then
            FlashBackColor = BackColor
            FlashForeColor = ForeColor

            If FlashTimer IsNot Nothing Then
                ' A flash still in progress is undone before its timer is discarded, so the
                ' snapshot below records the true original colors.
                If FlashTimer.Enabled Then
                    _ActControl.BackColor = Me.OldBackColor
                    _ActControl.ForeColor = Me.OldForeColor
                End If
                FlashTimer.Enabled = False
                FlashTimer.Dispose()
            End If

            Count = 0
            OldBackColor = Me._ActControl.BackColor
            OldForeColor = Me._ActControl.ForeColor

            _ActControl.BackColor = Me.FlashBackColor
            _ActControl.ForeColor = Me.FlashForeColor

            ' The highlight is applied before the timer starts. The first tick comes after 500 ms.
            FlashTimer = New Timer
            FlashTimer.Enabled = True
            FlashTimer.Interval = 500
        End If

    End Sub

    Private Sub FlashTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlashTimer.Tick

        'On the third tick reapply the flash colors if the original colors are showing
        If Count = 2 AndAlso Me._ActControl.BackColor = Me.OldBackColor Then
            Me._ActControl.BackColor = Me.FlashBackColor
            Me._ActControl.ForeColor = Me.FlashForeColor
        End If

        'Increment count every time this sub is raised
        Count = Count + 1

        'Disable the timer after 6 iterations and set the colors back to original values
        If Count = 6 Then
            ' On the sixth tick, about 6 × 500 ms = 3 s after the flash began, the timer stops and
            ' the saved colors are restored.
            FlashTimer.Enabled = False
            Me._ActControl.BackColor = Me.OldBackColor
            Me._ActControl.ForeColor = Me.OldForeColor
        End If
    End Sub

End Class
