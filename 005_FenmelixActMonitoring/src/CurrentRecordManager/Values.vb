' Reads and writes fields of the record shown in the current ACT view, preferring the field's
' control on the open layout over the database field. GetFieldValue finds the current record and
' returns the control's value. It also hands the record back through its ByRef argument, so the
' first two SetFieldValue overloads can pass it on. Each setter formats the new value with
' FieldManager.FormatValueForWritingToField. WriteData then assigns that value to the control and
' raises its exit and change events, while WriteDataWithSendKeys types it into the selected
' column. Every setter returns the formatted value as a string, whether or not the write happened.
Option Strict Off

Imports System.Windows.Forms
Imports Act.Framework.ComponentModel
Imports Act.UI
Imports Act.UI.LayoutDesigner
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Files

Namespace CurrentRecordManager

    Public Module Values

        ''' <summary>
        ''' Returns the value of Field for the current record: the value of its control on the
        ''' current layout when there is one, otherwise Field.GetValue on the record. When Field is
        ''' set, curRecord is overwritten with the record found, so it works as an output. Each log
        ''' message first switches tracing on, so these messages are written even when tracing was
        ''' off.
        ''' </summary>
        Public Function GetFieldValue(ByVal Field As DBFieldDescriptor, ByVal Log As TraceLog, Optional ByRef curRecord As Object = Nothing) As String

            If Not Field Is Nothing Then
                curRecord = GetCurrentRecord(ActApplication.Instance)
                If curRecord Is Nothing Then
                    If Not Log Is Nothing Then
                        If Not Log.TracingOn Then Log.TracingOn = True
                        Log.Write("Unable to get current record in ACTMonitoring.CurrentRecordManager.GetFieldValue")
                    End If
                    ' curRecord is Nothing here as well, so a setter that called this passes
                    ' Nothing to WriteData, which logs and skips the write.
                    Return (Nothing)
                End If

                Dim ViewAcType As ViewType = GetCurrentViewType(Plugin.ACTAPPL)
                ' The control is looked up for the current view type; Nothing means the field has
                ' no control on the active layout, and the stored value is read instead.
                Dim ac As ACTFieldControl = LayoutFieldManager.GetControl(ViewAcType, Field)
                If Not ac Is Nothing Then
                    If Not Log Is Nothing Then
                        If Not Log.TracingOn Then Log.TracingOn = True
                        Log.Write("Returned Value for current record is ac.value - " & Field.DisplayName)
                    End If
                    Return (ac.Value)
                Else
                    If Not Log Is Nothing Then
                        If Not Log.TracingOn Then Log.TracingOn = True
                        Log.Write("Returned Value for current record is Field.GetValue - " & Field.DisplayName)
                    End If
                    Return (Field.GetValue(curRecord))
                End If
            Else
                Return (Nothing)
            End If
        End Function

        ''' <summary>
        ''' Reads the current value first and uses it as the old value, so the change event fires
        ''' only when the new formatted value differs from what the field showed. No log is passed,
        ''' so problems are not recorded.
        ''' </summary>
        Public Function SetFieldValue(ByVal Field As DBFieldDescriptor, ByVal NewValue As Object, ByVal FlashControlAfterUpdate As Boolean, ByVal DoNotRaiseEvents As Boolean) As String

            Dim curRecord As Object = Nothing
            Dim A As String = GetFieldValue(Field, Nothing, curRecord)
            Dim B As Object = FieldManager.FormatValueForWritingToField(Field, NewValue)

            WriteData(Field, curRecord, NewValue, B, A, FlashControlAfterUpdate, DoNotRaiseEvents, Nothing)

            Return CStr(B)

        End Function

        ''' <summary>
        ''' Same steps as the overload above, but messages from GetFieldValue and WriteData go to
        ''' Log.
        ''' </summary>
        Public Function SetFieldValue(ByVal Field As DBFieldDescriptor, ByVal NewValue As Object, ByVal FlashControlAfterUpdate As Boolean, ByVal DoNotRaiseEvents As Boolean, ByVal Log As TraceLog) As String

            Dim curRecord As Object = Nothing
            Dim A As String = GetFieldValue(Field, Log, curRecord)
            Dim B As Object = FieldManager.FormatValueForWritingToField(Field, NewValue)

            WriteData(Field, curRecord, NewValue, B, A, FlashControlAfterUpdate, DoNotRaiseEvents, Log)

            Return CStr(B)

        End Function

        ''' <summary>
        ''' Takes OldValue from the caller instead of reading the field, and gets the record through
        ''' Plugin.ACTAPPL. For example, passing an OldValue equal to NewValue means
        ''' RaiseChangeEvent is not called.
        ''' </summary>
        Public Function SetFieldValue(ByVal Field As DBFieldDescriptor, ByVal NewValue As Object, ByVal OldValue As Object, ByVal FlashControlAfterUpdate As Boolean, ByVal DoNotRaiseEvents As Boolean, ByVal Log As TraceLog) As String

            Dim curRecord As Object = GetCurrentRecord(Plugin.ACTAPPL)
            Dim A As Object = FieldManager.FormatValueForWritingToField(Field, NewValue)

            WriteData(Field, curRecord, NewValue, A, OldValue, FlashControlAfterUpdate, DoNotRaiseEvents, Log)

            Return CStr(A)

        End Function

        ''' <summary>
        ''' Same inputs as the overload above, but the value reaches the field as typed keystrokes
        ''' rather than as an assignment to the control.
        ''' </summary>
        Public Function SetFieldValueWithSendKeys(ByVal Field As DBFieldDescriptor, ByVal NewValue As Object, ByVal OldValue As Object, ByVal FlashControlAfterUpdate As Boolean, ByVal DoNotRaiseEvents As Boolean, ByVal Log As TraceLog) As String

            Dim curRecord As Object = GetCurrentRecord(Plugin.ACTAPPL)
            Dim A As Object = FieldManager.FormatValueForWritingToField(Field, NewValue)

            WriteDataWithSendKeys(Field, curRecord, NewValue, A, OldValue, FlashControlAfterUpdate, DoNotRaiseEvents, Log)

            Return CStr(A)

        End Function

        ''' <summary>
        ''' Assigns FormattedValue to the field's control on the current layout. Unless
        ''' DoNotRaiseEvents is set, it then fires the control's exit event, and its change event
        ''' when the value changed. FormattedValue and OldValue are strings, so the callers' objects
        ''' are converted implicitly under Option Strict Off. A missing record or missing control is
        ''' logged and nothing is written; here the field is never set through the record itself.
        ''' </summary>
        Private Sub WriteData(ByVal Field As DBFieldDescriptor, ByVal Record As Object, ByVal Value As Object, ByVal FormattedValue As String, ByVal OldValue As String, ByVal FlashControlAfterUpdate As Boolean, ByVal DoNotRaiseEvents As Boolean, ByVal Log As TraceLog)

            If Not Record Is Nothing Then
                Dim ACFC = LayoutFieldManager.GetControl(GetCurrentViewType(Plugin.ACTAPPL), Field)
                If Not ACFC Is Nothing Then
                    ' Compares against the raw Value, not the formatted one, and assigns only on a
                    ' difference, so writing an identical value leaves the control untouched.
                    If ACFC.Value <> CStr(Value) Then
                        ACFC.Value = FormattedValue
                    End If
                    If FlashControlAfterUpdate Then
                        ACFC.FlashControl(System.Drawing.Color.Red, System.Drawing.Color.White) 'Flashes the control if requested
                    End If
                    If DoNotRaiseEvents = False Then
                        ' Each event is raised in its own Try, so an exit handler that throws
                        ' still lets the change check run; the errors are discarded.
                        Try
                            ACFC.RaiseExitEvent()
                        Catch ex As Exception
                        End Try
                        Try
                            ' Both sides go through FormatValueForWritingToField, so written forms
                            ' are compared; when the old value formats to the same text as
                            ' FormattedValue, no change event is raised.
                            If FormattedValue <> CStr(FieldManager.FormatValueForWritingToField(Field, OldValue)) Then
                                'Raise the change event if necessary
                                ACFC.RaiseChangeEvent()
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    If Not Log Is Nothing Then
                        If Not Log.TracingOn Then Log.TracingOn = True
                        Log.Write("ACTMonitoring.CurrentRecordManager.WriteData: ac is nothing")
                    End If
                    Exit Sub
                End If
            Else
                If Not Log Is Nothing Then
                    If Not Log.TracingOn Then Log.TracingOn = True
                    Log.Write("Record passed to ACTMonitoring.CurrentRecordManager.WriteData is nothing")
                End If
                Exit Sub
            End If

        End Sub

        ''' <summary>
        ''' Focuses the field's column in the active view and types FormattedValue into it with
        ''' SendKeys, which sends keystrokes to the active window, so ACT must have focus. Only
        ''' Contact, Company, Group and Opportunity views select a column; in other views the keys
        ''' go to whatever control has focus. Unlike WriteData, a missing control is not logged.
        ''' </summary>
        Private Sub WriteDataWithSendKeys(ByVal Field As DBFieldDescriptor, ByVal Record As Object, ByVal Value As Object, ByVal FormattedValue As String, ByVal OldValue As String, ByVal FlashControlAfterUpdate As Boolean, ByVal DoNotRaiseEvents As Boolean, ByVal Log As TraceLog)
            'This function used SendKeys in order to raise the Value_Changes event

            If Not Record Is Nothing Then

                Dim ViewAcType As ViewType = GetCurrentViewType(Plugin.ACTAPPL)
                Dim ac As ACTFieldControl = LayoutFieldManager.GetControl(ViewAcType, Field)

                If Not ac Is Nothing Then

                    ' Column selection uses the control's own descriptor for the table and column
                    ' names, not the Field argument.
                    Dim NewField As DBFieldDescriptor = ac.FieldDescriptor

                    'select the ControlColumn
                    Select Case ViewAcType
                        Case ViewType.Contact
                            Plugin.ACTAPPL.UIContactManager.SelectContactColumn(NewField.TableName, NewField.ColumnName)
                        Case ViewType.Company
                            Plugin.ACTAPPL.UICompanyManager.SelectCompanyColumn(NewField.TableName, NewField.ColumnName)
                        Case ViewType.Group
                            Plugin.ACTAPPL.UIGroupManager.SelectGroupColumn(NewField.TableName, NewField.ColumnName)
                        Case ViewType.Opportunity
                            Plugin.ACTAPPL.UIOpportunityManager.SelectOpportunityColumn(NewField.TableName, NewField.ColumnName)
                    End Select

                    ' Keys are sent only when the control's value differs from the raw Value,
                    ' checked before any keystroke.
                    If ac.Value <> Value Then
                        'Special SendKeys characters are enclosed in braces so that they are typed literally
                        Dim EscapedValue As String = System.Text.RegularExpressions.Regex.Replace(If(FormattedValue, ""), "[+^%~(){}\[\]]", "{$0}")
                        ' Example: a FormattedValue of "50% (net)" is sent as "50{%} {(}net{)}",
                        ' and a Nothing value sends an empty string.
                        SendKeys.Send(EscapedValue)
                        If Not DoNotRaiseEvents Then
                            ' With DoNotRaiseEvents no TAB is sent, so focus stays in the edited
                            ' field.
                            SendKeys.Send("{TAB}")
                        End If
                    End If

                    ' Flashes even when no keys were sent because the value already matched.
                    If FlashControlAfterUpdate Then
                        ac.FlashControl(System.Drawing.Color.Red, System.Drawing.Color.White) 'Flashes the control if requested
                    End If
                End If
            Else
                If Not Log Is Nothing Then
                    If Not Log.TracingOn Then Log.TracingOn = True
                    Log.Write("Record passed to ACTMonitoring.CurrentRecordManager.WriteData is nothing")
                End If
                Exit Sub
            End If

        End Sub

    End Module

End Namespace
