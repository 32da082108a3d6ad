' Wraps one Act field control so the plugin gets its own enter, exit and value-changed events for
' that field. The constructor hooks the control's Enter and Validated events and the application's
' record-change events. ACTControl_Enter records the field as entered and captures its value in
' origValue. ACTControl_Validated raises Validated and, if the value differs from origValue,
' ValidatedValueChanged. Shared LastEnter and LastValidated hold a field name so repeated Enter or
' Validated notifications for the same field are raised only once. Value reads and writes the
' field across several Act control kinds, told apart by their runtime type names, and FlashControl
' highlights the control for about three seconds.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Act.Framework.ComponentModel
Imports System.Windows.Forms
Imports Act.Framework.DataBinding

''' <summary>
''' One instance per monitored field; CompareTo orders instances by ColumnName so a list of them can
''' be sorted.
''' </summary>
Public Class ACTFieldControl
    Implements IComparable

    ''' <summary>
    ''' Raised once per genuine exit from the field, whether or not the value changed.
    ''' </summary>
    Public Delegate Sub ValidatedEventHandler(ac As ACTFieldControl)
    Public Event Validated As ValidatedEventHandler

    Public Delegate Sub ValidatedValueChangedEventHandler(ac As ACTFieldControl)
    ''' <summary>
    ''' Raised after Validated, only when the value read at exit differs from the one captured on
    ''' entry or on a record change.
    ''' </summary>
    Public Event ValidatedValueChanged As ValidatedValueChangedEventHandler

    Public Delegate Sub EnterEventHandler(ac As ACTFieldControl)
    Public Event Enter As EnterEventHandler

    Const DateFieldPlaceHolder As String = "(None)"
    ''' <summary>
    ''' Late-bound Act control; the Value setter classifies and writes through this object, while
    ''' the getter mostly reads through _Control.
    ''' </summary>
    Private _ActControlObject As Object
    Private _Control As Control
    Private _Table As TableType
    Private _Field As DBFieldDescriptor
    ''' <summary>
    ''' Set only when GetParent is True; on Enter its ActiveControl replaces _Control.
    ''' </summary>
    Private _Parent As ContainerControl
    Private _Tag As Object
    ''' <summary>
    ''' Baseline for change detection: set on Enter or on a record change, Nothing after exit, so a
    ''' change event needs an entry first.
    ''' </summary>
    Private origValue As String
    Private _ACTAPP As Act.UI.ActApplication
    Private Declare Function SetFocusAPI Lib "user32" Alias "SetFocus" (ByVal hwnd As IntPtr) As IntPtr
    Private Declare Function IsWindowVisible Lib "user32" (ByVal hwnd As IntPtr) As Integer
    Private Declare Function IsWindowEnabled Lib "user32" (ByVal hwnd As IntPtr) As Integer
    Private Declare Function ShowCaret Lib "user32" (ByVal hwnd As IntPtr) As Integer

    ''' <summary>
    ''' Shared by all instances and holding a "Table.Column" Name, so at most one field counts as
    ''' entered, and two instances for the same field share this state.
    ''' </summary>
    Private Shared LastEnter As String
    Private Shared LastValidated As String

    ''' <summary>
    ''' GetContainer is handed _Control.Parent and itself starts from that control's Parent, so the
    ''' container search begins at the control's grandparent.
    ''' </summary>
    Sub New(ACTAPP As Act.UI.ActApplication, ActControlObject As Object, Control As Control, f As DBFieldDescriptor, GetParent As Boolean, Table As TableType)
        _ACTAPP = ACTAPP
        _ActControlObject = ActControlObject
        _Control = Control
        _Table = Table
        _Field = f
        If GetParent Then _Parent = GetContainer(_Control.Parent)

        'Check that the ACT UI object you are hooking has not been hooked before.
        'If it has, this Susbscription to the events will ensure that we dont add multiple listeners 
        'to the same object. Force the removal of the subscription before we re-add it.
        RemoveHandler _Control.Enter, AddressOf ACTControl_Enter
        ' Removing a handler that is not subscribed does nothing, so these calls only matter when
        ' this instance was already hooked.
        RemoveHandler _Control.Validated, AddressOf ACTControl_Validated
        RemoveHandler _ACTAPP.CurrentContactChanged, AddressOf ACTAPP_RecordChanged
        RemoveHandler _ACTAPP.CurrentCompanyChanged, AddressOf ACTAPP_RecordChanged
        RemoveHandler _ACTAPP.CurrentGroupChanged, AddressOf ACTAPP_RecordChanged
        RemoveHandler _ACTAPP.CurrentOpportunityChanged, AddressOf ACTAPP_RecordChanged

        AddHandler _Control.Enter, AddressOf ACTControl_Enter
        AddHandler _Control.Validated, AddressOf ACTControl_Validated
        ' These application events reach every instance; ACTAPP_RecordChanged filters on LastEnter
        ' so only the entered field reacts.
        AddHandler _ACTAPP.CurrentContactChanged, AddressOf ACTAPP_RecordChanged
        AddHandler _ACTAPP.CurrentCompanyChanged, AddressOf ACTAPP_RecordChanged
        AddHandler _ACTAPP.CurrentGroupChanged, AddressOf ACTAPP_RecordChanged
        AddHandler _ACTAPP.CurrentOpportunityChanged, AddressOf ACTAPP_RecordChanged


        Try
            ' Name is Nothing when no descriptor was given; logging failures are swallowed so
            ' construction still completes.
            Plugin.Log.Write("Control Created: " & Name)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns text for every control kind; checkbox Booleans become "True" or "False", and Nothing
    ''' means the value could not be read.
    ''' </summary>
    Public Property Value As String
        Get
            Try
                If _Control IsNot Nothing Then

                    ' Checkboxes are tested before memo and text boxes because isTextBox excludes
                    ' checkboxes and some checkbox wrappers share those name prefixes.
                    If isCheckBox(_Control) Then
                        Dim cb As Object = GetCheckbox(_Control)
                        If cb IsNot Nothing Then
                            Return cb.Checked
                        Else
                            ' IndexOf > 0 requires the match after the start of the full type
                            ' name, which holds for any namespaced type.
                            If _Control.GetType().ToString().ToLower().IndexOf("buttoncheckbox") > 0 Then
                                Return CObj(_Control).CheckedState
                            End If
                            Return False
                        End If

                    ElseIf isMemoControl(_Control) Then
                        Return _Control.Text

                    ElseIf isTextBox(_Control) Then
                        Dim o As Object = Nothing
                        Try
                            ' With no bound Component the object's own Value is used; otherwise
                            ' the descriptor reads the bound value from the component. A failure
                            ' is logged and o stays Nothing, giving "".
                            If _ActControlObject.Component Is Nothing Then
                                o = _ActControlObject.Value

                            Else
                                o = _ActControlObject.FieldDescriptor.GetValue(_ActControlObject.Component)
                            End If
                        Catch ex As Exception
                            Plugin.Log.Write(ex.Message)
                        End Try

                        If o Is Nothing Then
                            Return ""

                        ElseIf o.GetType().ToString() = "System.String" Then
                            Return o

                        ElseIf o.GetType().ToString() = "System.DateTime" Then
                            ' Returning a DateTime as String converts it with the current
                            ' culture's date format.
                            Return o

                        ElseIf (o.GetType().ToString) = "Act.Framework.Phones.PhoneNumber" Then
                            Return o.FormattedNumber

                        Else
                            Return o.ToString()
                        End If

                    ElseIf _Control.GetType().ToString() = "Act.Framework.ComponentModel.StatusGroup" Then

                        ' Returns the text of the first checked RadioButton; with none checked
                        ' control falls through to Return Nothing.
                        If _Control.Controls.Count > 0 Then
                            For i As Integer = 0 To _Control.Controls.Count - 1
                                If TypeOf _Control.Controls(i) Is RadioButton Then
                                    If CType(_Control.Controls(i), RadioButton).Checked Then
                                        Return CType(_Control.Controls(i), RadioButton).Text
                                    End If
                                End If
                            Next
                        End If


                    ElseIf _Control.GetType().ToString.IndexOf("RecordManagerSelector") > 0 Then
                        Try
                            Return CType(_Control, ComboBox).Text
                        Catch ex As Exception
                        End Try

                    Else
                        Try
                            Return _Control.Text
                        Catch ex As Exception
                        End Try

                    End If
                End If
            Catch ex As Exception
                ' Any failure reads as Nothing; Enter turns a Nothing baseline into "".
                Return Nothing
            End Try
            Return Nothing
        End Get
        Set(value As String)
            ' Every failure is swallowed, so assigning Value never throws; a write that fails
            ' leaves the control unchanged.
            Try

                If _ActControlObject IsNot Nothing Then
                    Try
                        ' After setting Text, Refresh and UpdateValue push the new text into the
                        ' control's binding.
                        If isTextBox(_ActControlObject) Then
                            Try
                                _ActControlObject.text = value
                                _ActControlObject.Refresh()
                                _ActControlObject.CurrentBinder.UpdateValue()

                            Catch ex As Exception
                            End Try

                        ElseIf isMemoControl(_ActControlObject) Then
                            Try
                                _ActControlObject.Text = value
                                _ActControlObject.Refresh()
                                _ActControlObject.UpdateValue()

                            Catch ex As Exception
                            End Try

                        ElseIf isCheckBox(_ActControlObject) Then
                            Try
                                Dim ChkBox As Object = GetCheckbox(_ActControlObject)
                                If ChkBox Is Nothing Then
                                    If _ActControlObject.GetType().ToString().ToLower().IndexOf("buttoncheckbox") > 0 Then
                                        ' CBool accepts "True", "False" or numbers ("1" gives
                                        ' True); other text throws and the write is skipped.
                                        _ActControlObject.CheckedState = CBool(value)
                                    End If
                                Else
                                    ChkBox.Checked = CBool(value)
                                    ChkBox.Refresh()
                                    ChkBox.UpdateValue()
                                End If
                            Catch ex As Exception
                            End Try

                        ElseIf _Control IsNot Nothing AndAlso _Control.GetType().ToString() = "Act.Framework.ComponentModel.StatusGroup" Then

                            If _Control.Controls.Count > 0 Then
                                For i As Integer = 0 To _Control.Controls.Count - 1
                                    If TypeOf _Control.Controls(i) Is RadioButton Then
                                        ' Case-insensitive match on the radio caption; only the
                                        ' first match is checked, then the loop stops.
                                        If CType(_Control.Controls(i), RadioButton).Text.ToLower() = value.ToLower() Then
                                            CType(_Control.Controls(i), RadioButton).Checked = True
                                            _ActControlObject.Refresh()
                                            _ActControlObject.UpdateValue()

                                            Exit For
                                        End If
                                    End If
                                Next
                            End If


                        Else
                            'Default options
                            Try
                                _ActControlObject.Text = value
                                _ActControlObject.Refresh()
                                _ActControlObject.UpdateValue()

                            Catch ex As Exception
                            End Try


                        End If
                    Catch ex As Exception

                    End Try

                    ' Button-style checkboxes also call Update on the object GetCurrentRecord
                    ' returns.
                    If _ActControlObject.GetType().ToString().ToLower().IndexOf("buttoncheckbox") > 0 Then
                        CObj(GetCurrentRecord(Plugin.ACTAPPL)).Update()
                    End If

                    ' Runs after every attempted write, even when the inner write failed.
                    Plugin.Log.Write(FieldDescriptor.Name & "Me._ActControlObject.Text (Set): " & _ActControlObject.Text)
                Else
                    If _Field IsNot Nothing Then
                        Plugin.Log.Write(String.Format("ACTControlObject empty for field {0}", _Field))
                    End If
                End If
            Catch
            End Try
        End Set
    End Property


    Public ReadOnly Property FieldDescriptor As DBFieldDescriptor
        Get
            Return _Field
        End Get
    End Property

    Public ReadOnly Property Table As TableType
        Get
            Return _Table
        End Get
    End Property

    ''' <summary>
    ''' Nothing when no descriptor was supplied; CompareTo sorts such instances before named ones.
    ''' </summary>
    Public ReadOnly Property ColumnName As String
        Get
            If _Field IsNot Nothing Then
                Return _Field.ColumnName
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' "Table.Column" form; this string is the key compared with LastEnter and LastValidated.
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            If _Field IsNot Nothing Then
                Return _Field.TableName & "." & _Field.ColumnName
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Control As Control
        Get
            Return _Control
        End Get
    End Property

    Public Property Tag As Object
        Get
            Return _Tag
        End Get
        Set(value As Object)
            _Tag = value
        End Set
    End Property

    ''' <summary>
    ''' When the record changes while this field is entered, in the listed views, origValue is
    ''' re-read so the later exit compares with the new record's value rather than the previous
    ''' record's.
    ''' </summary>
    Public Sub ACTAPP_RecordChanged(sender As Object, e As EventArgs)
        Try
            If LastEnter = Name Then
                Select Case GetViewType(_ACTAPP.CurrentView)
                    Case ViewType.Company, ViewType.Event, ViewType.Opportunity, ViewType.Operations
                        origValue = Value
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sequence for field A: Enter sets LastEnter to A and clears LastValidated; a second Enter for
    ''' A is ignored; Validated for A clears LastEnter, so the next Enter for A is handled again.
    ''' </summary>
    Public Sub ACTControl_Enter(sender As Object, e As System.EventArgs)

        If LastEnter <> Name Then
            'This is a genuine entry into the control, as the LastEnter(field and View) is the field and view
            'This is to stop a multiple entry event being raised.
            'This (LastEnter) is re-set to "" during the exit event, so enter will always double down if not prevented.
            LastEnter = Name
            LastValidated = ""
            ' Subscribers run before origValue is captured, so anything they write to the field
            ' becomes part of the baseline.
            RaiseEvent Enter(Me)
            Try
                Plugin.Log.Write("Monitored Enter Event Raised: " & ColumnName)
            Catch
            End Try
            Try
                'Ensure we have the ACT Control - this isnt always the case at enter - Company Addresses?
                If _Parent IsNot Nothing Then
                    ' ActiveControl is the focused control inside that container; later Value
                    ' reads and flashes use it.
                    _Control = _Parent.ActiveControl
                End If
                origValue = Value
            Catch
            End Try

            ' Normalising to "" keeps the baseline non-Nothing, so Validated can still detect a
            ' change.
            If origValue Is Nothing Then origValue = ""
        End If


    End Sub

    ''' <summary>
    ''' Mirrors ACTControl_Enter: LastValidated stops repeated exits, and clearing LastEnter allows
    ''' the next entry.
    ''' </summary>
    Public Sub ACTControl_Validated(sender As Object, e As EventArgs)
        'Validated Event raised when control leaves focus, if the value has changed a change event is also raised.
        Try


            If LastValidated <> Name Then
                'This is a genuine exit from the control, as LastValidated is not yet this field and view
                'This is to stop a multiple exit event being raised.
                LastValidated = Name
                LastEnter = ""
                Try
                    RaiseEvent Validated(Me)
                Catch
                End Try
                Try
                    Plugin.Log.Write("Monitored Validated Event Raised: " & ColumnName)
                Catch
                End Try
                Try
                    ' Example: origValue "10" and Value "12" raises the change event, while "10"
                    ' again does not; Nothing compares equal to "".
                    If Not origValue Is Nothing AndAlso Value <> origValue Then
                        RaiseEvent ValidatedValueChanged(Me)
                        Plugin.Log.Write("Monitored ValidatedValue Event Raised: " & ColumnName)
                    End If
                Catch
                End Try

                ' Clearing the baseline means a later Validated without a new Enter cannot raise a
                ' change.
                origValue = Nothing
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Climbs up to four ancestors. A cast that throws (the ancestor is not a ContainerControl)
    ''' moves to the next level. A Nothing ancestor casts to Nothing without throwing, which ends
    ''' the search early.
    ''' </summary>
    Private Function GetContainer(c As Control)
        Try
            Return CType(c.Parent, ContainerControl)
        Catch err As Exception
            Try
                Return CType(c.Parent.Parent, ContainerControl)
            Catch err2 As Exception
                Try
                    Return CType(c.Parent.Parent.Parent, ContainerControl)
                Catch err3 As Exception
                    Try
                        Return CType(c.Parent.Parent.Parent.Parent, ContainerControl)
                    Catch err4 As Exception
                    End Try
                End Try
            End Try
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Non-ACTFieldControl arguments compare as equal; names use culture-sensitive, case-sensitive
    ''' String.Compare.
    ''' </summary>
    Public Overridable Function CompareTo(ByVal o As Object) As Integer Implements IComparable.CompareTo

        If Not TypeOf o Is ACTFieldControl Then Return 0
        Dim obj As ACTFieldControl = CType(o, ACTFieldControl)

        Return String.Compare(ColumnName, obj.ColumnName)
    End Function

    ''' <summary>
    ''' Raises Enter without the LastEnter check and without capturing origValue.
    ''' </summary>
    Public Sub RaiseEntryEvent()
        RaiseEvent Enter(Me)
        Try
            Plugin.Log.Write("Monitored Enter Event Raised: " & ColumnName)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Raises Validated without touching LastValidated, LastEnter or origValue, and never raises a
    ''' change event.
    ''' </summary>
    Public Sub RaiseExitEvent()
        RaiseEvent Validated(Me)
        Try
            Plugin.Log.Write("Monitored Exit Event Raised: " & ColumnName)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Raises the change event unconditionally, with no comparison against origValue.
    ''' </summary>
    Public Sub RaiseChangeEvent()
        RaiseEvent ValidatedValueChanged(Me)
        Try
            Plugin.Log.Write("Monitored Change Event Raised: " & ColumnName)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' WithEvents wires FlashTimer_Tick to any Timer assigned to this field, including each new one
    ''' FlashControl creates.
    ''' </summary>
    Friend WithEvents FlashTimer As Timer
    Private OldBackColor As Color
    Private OldForeColor As Color
    Private FlashBackColor As Color
    Private FlashForeColor As Color
    Private Count As Integer

    ''' <summary>
    ''' Shows the given colours, then restores the previous ones after six 500 ms ticks, about three
    ''' seconds.
    ''' </summary>
    Public Sub FlashControl(BackColor As Color, ForeColor As System.Drawing.Color)

        If _Control Is Nothing OrElse _
            (_Control.BackColor = BackColor AndAlso _
            _Control.ForeColor = ForeColor) Then

            Exit Sub 'Already flashing this color.
        End If
        ' A flash still running (Count < 6) is cut short and its original colours restored first,
        ' so OldBackColor and OldForeColor capture the true colours rather than the earlier flash
        ' colours.
        If FlashTimer IsNot Nothing Then
            FlashTimer.Enabled = False
            FlashTimer.Dispose()
            If Count < 6 Then
                _Control.BackColor = OldBackColor
                _Control.ForeColor = OldForeColor
            End If
        End If
        FlashBackColor = BackColor
        FlashForeColor = ForeColor
        Count = 0
        OldBackColor = _Control.BackColor
        OldForeColor = _Control.ForeColor

        _Control.BackColor = FlashBackColor
        _Control.ForeColor = FlashForeColor

        ' A finished timer is only disabled in the Tick handler; it is disposed here when the next
        ' flash begins.
        FlashTimer = New Timer
        FlashTimer.Enabled = True
        FlashTimer.Interval = 500

    End Sub

    Private Sub FlashTimer_Tick(sender As Object, e As EventArgs) Handles FlashTimer.Tick
        ' On the third tick, if something reset the back colour to the original, the flash colours
        ' are applied once more.
        If Count = 2 Then
            If _Control.BackColor = OldBackColor Then
                _Control.BackColor = FlashBackColor
                _Control.ForeColor = FlashForeColor
            End If
        End If

        Count = Count + 1

        ' After the sixth tick the timer stops and the saved colours come back.
        If Count = 6 Then
            FlashTimer.Enabled = False
            _Control.BackColor = OldBackColor
            _Control.ForeColor = OldForeColor
        End If


    End Sub

    ''' <summary>
    ''' Type names are compared lowercased; a text box is any type whose full name starts with
    ''' "act.ui.picklist." and that is not a checkbox.
    ''' </summary>
    Public Shared Function isTextBox(c As Control) As Boolean
        'IF its a text box we can set and get the complete value from it.
        If c Is Nothing Then Return False
        Return c.GetType().ToString().ToLower().IndexOf("act.ui.picklist.") = 0 AndAlso Not isCheckBox(c)
    End Function

    ''' <summary>
    ''' Requires the Act component-model namespace prefix plus "memocontrol" anywhere in the type
    ''' name.
    ''' </summary>
    Public Shared Function isMemoControl(c As Control) As Boolean
        If c Is Nothing Then Return False
        Return c.GetType().ToString().ToLower().IndexOf("act.framework.componentmodel") = 0 AndAlso (c.GetType().ToString().ToLower().IndexOf("memocontrol") > -1)
    End Function

    ''' <summary>
    ''' A container whose first child is an Act checkbox counts as a checkbox. The "buttoncheckbox"
    ''' test in the first check is reached only when the control has children; otherwise the
    ''' namespace and "checkbox" name test decides.
    ''' </summary>
    Public Shared Function isCheckBox(c As Control) As Boolean
        If c Is Nothing Then Return False
        ' Because of AndAlso, both name tests here apply only to controls with at least one child.
        If c.Controls.Count > 0 AndAlso (c.Controls(0).GetType().ToString().ToLower().IndexOf("actcheckbox") > 0 OrElse c.GetType().ToString().ToLower().IndexOf("buttoncheckbox") > 0) Then Return True
        Return c.GetType().ToString().ToLower().IndexOf("act.framework.componentmodel") = 0 AndAlso (c.GetType().ToString().ToLower().IndexOf("checkbox") > -1)
    End Function

    ''' <summary>
    ''' Returns the inner checkbox child or the control itself; when neither test matches it returns
    ''' Nothing, and callers then fall back to CheckedState for button-style checkboxes.
    ''' </summary>
    Friend Shared Function GetCheckbox(c As Control) As Object
        If c IsNot Nothing Then
            'IF its a checkbox get the checkbox from the control
            If c.Controls.Count > 0 AndAlso c.Controls(0).GetType().ToString().ToLower().IndexOf("actcheckbox") > 0 Then
                Return c.Controls(0)
            End If
            If c.GetType().ToString().ToLower().IndexOf("act.framework.componentmodel") = 0 AndAlso (c.GetType().ToString().ToLower().IndexOf("checkbox") > -1) Then
                Return c
            End If
        End If
        Return Nothing
    End Function

End Class
