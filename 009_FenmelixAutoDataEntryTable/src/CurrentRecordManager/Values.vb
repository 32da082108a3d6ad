' Reads and writes a field of the record currently open in the host application, going through the
' field's control on the active view's layout when there is one. GetFieldValue hands back the
' current record through its ByRef argument. The SetFieldValue overloads pass that record, the
' formatted new value and the old value to WriteData, which assigns the control and raises its
' exit and change events. SetFieldValueWithSendKeys instead selects the field's column in the view
' and types the value as keystrokes through WriteDataWithSendKeys.
Imports System.Windows.Forms
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.ACTFieldControl
Imports Fenmelix.ACTExpo.SearchLayout
Imports Fenmelix.ACTExpo.FieldManager
Imports Act.UI
Imports Act.UI.Windows.Forms

Namespace CurrentRecordManager

    Public Module Values

        ''' <summary>
        ''' Returns Nothing, leaving curRecord untouched, when Field is Nothing, and returns Nothing
        ''' with curRecord set to Nothing when no record is current. Otherwise curRecord receives
        ''' the current record. The value comes from the field's control on the current view's
        ''' layout, and is read from the record only when the field has no control there.
        ''' </summary>
        Public Function GetFieldValue(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Log As TraceLog, ByRef curRecord As Object) As String

            If Not Field Is Nothing Then
                curRecord = GetCurrentRecord(ActApplication.Instance)
                If curRecord Is Nothing Then
                    If Not Log Is Nothing Then
                        ' Tracing is switched on before every message so it is written even when
                        ' the log was off; the same pattern is used throughout this module.
                        If Log.TracingOn = False Then Log.TracingOn = True
                        Log.Write("Unable to get current record in ACTMonitoring.CurrentRecordManager.GetFieldValue")
                    End If
                    Return Nothing
                End If

                Dim CurrentView As ViewType = GetCurrentViewType(ACTAPPL)
                Dim ac As ACTFieldControl = LayoutFieldManager.GetControl(CurrentView, Field)

                If Not ac Is Nothing Then
                    If Not Log Is Nothing Then
                        If Log.TracingOn = False Then Log.TracingOn = True
                        Log.Write("Returned Value for current record is ac.value - " & Field.DisplayName)
                    End If
                    Return ac.Value
                Else
                    If Not Log Is Nothing Then
                        If Log.TracingOn = False Then Log.TracingOn = True
                        Log.Write("Returned Value for current record is Field.GetValue - " & Field.DisplayName)
                    End If
                    Return Field.GetValue(curRecord)
                End If
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Reads the current value as OldValue before writing, so WriteData can tell whether the
        ''' formatted value really changed. Nothing is traced because Log is Nothing. The formatted
        ''' value is returned, converted to String.
        ''' </summary>
        Public Function SetFieldValue(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, _
                                                ByVal NewValue As Object, _
                                                ByVal FlashControlAfterUpdate As Boolean, _
                                                ByVal DoNotRaiseEvents As Boolean _
                                            ) As String
            Dim curRecord As Object = Nothing
            Dim OldValue As String = GetFieldValue(Field, Nothing, curRecord)
            Dim FormattedValue As Object = FormatValueForWritingToField(Field, NewValue)
            WriteData(Field, curRecord, NewValue, FormattedValue, OldValue, _
                FlashControlAfterUpdate, DoNotRaiseEvents, Nothing)
            Return FormattedValue
        End Function

        ''' <summary>
        ''' Same steps as the overload above, but traces through Log both while reading the old
        ''' value and while writing.
        ''' </summary>
        Public Function SetFieldValue(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, _
                                                ByVal NewValue As Object, _
                                                ByVal FlashControlAfterUpdate As Boolean, _
                                                ByVal DoNotRaiseEvents As Boolean, _
                                                ByVal Log As TraceLog _
                                            ) As String
            Dim curRecord As Object = Nothing
            Dim OldValue As String = GetFieldValue(Field, Log, curRecord)
            Dim FormattedValue As Object = FormatValueForWritingToField(Field, NewValue)
            WriteData(Field, curRecord, NewValue, FormattedValue, OldValue, _
                FlashControlAfterUpdate, DoNotRaiseEvents, Log)
            Return FormattedValue
        End Function

        ''' <summary>
        ''' Takes OldValue from the caller instead of reading it, and fetches the current record
        ''' directly. OldValue only decides whether the change event is raised.
        ''' </summary>
        Public Function SetFieldValue(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, _
                                                ByVal NewValue As Object, _
                                                ByVal OldValue As Object, _
                                                ByVal FlashControlAfterUpdate As Boolean, _
                                                ByVal DoNotRaiseEvents As Boolean, _
                                                ByVal Log As TraceLog _
                                            ) As String

            Dim curRecord As Object = GetCurrentRecord(ACTAPPL)
            Dim FormattedValue As Object = FormatValueForWritingToField(Field, NewValue)
            WriteData(Field, curRecord, NewValue, FormattedValue, OldValue, _
                FlashControlAfterUpdate, DoNotRaiseEvents, Log)
            Return FormattedValue
        End Function

        Public Function SetFieldValueWithSendKeys(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, _
                                        ByVal NewValue As Object, _
                                        ByVal OldValue As Object, _
                                        ByVal FlashControlAfterUpdate As Boolean, _
                                        ByVal DoNotRaiseEvents As Boolean, _
                                        ByVal Log As TraceLog _
                                    ) As String

            Dim curRecord As Object = GetCurrentRecord(ACTAPPL)
            Dim FormattedValue As Object = FormatValueForWritingToField(Field, NewValue)
            WriteDataWithSendKeys(Field, curRecord, NewValue, FormattedValue, OldValue, _
                FlashControlAfterUpdate, DoNotRaiseEvents, Log)
            Return FormattedValue
        End Function

        ''' <summary>
        ''' Only traces and returns when there is no record or the field has no control on the
        ''' current view's layout. Otherwise the control is updated and optionally flashed. Unless
        ''' DoNotRaiseEvents is True, its exit event is raised on every call and its change event
        ''' only when the formatted new and old values differ.
        ''' </summary>
        Private Sub WriteData(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, _
            ByVal Record As Object, ByVal Value As Object, ByVal FormattedValue As String, _
            ByVal OldValue As String, ByVal FlashControlAfterUpdate As Boolean, _
            ByVal DoNotRaiseEvents As Boolean, ByVal Log As TraceLog)

            If Record Is Nothing = False Then
                Dim CurrentView As ViewType = GetCurrentViewType(ACTAPPL)
                Dim ac As ACTFieldControl = LayoutFieldManager.GetControl(CurrentView, Field)

                If ac Is Nothing = False Then
                    ' The raw new value, not the formatted one, is compared with the control, so
                    ' the control is written only when its text differs from what the caller
                    ' passed.
                    If ac.Value <> CStr(Value) Then
                        ac.Value = FormattedValue
                    End If
                    If FlashControlAfterUpdate Then ac.FlashControl(Drawing.Color.Red, Drawing.Color.White)
                    If DoNotRaiseEvents = False Then
                        ' Each event is raised in its own Try, so an exception from the exit
                        ' handlers does not stop the change event, and neither exception reaches
                        ' the caller.
                        Try
                            ac.RaiseExitEvent()
                        Catch ex As Exception
                        End Try
                        Try
                            ' OldValue is formatted the same way as the new value, so both sides
                            ' are compared in one form.
                            If FormattedValue <> FormatValueForWritingToField(Field, OldValue) Then
                                ac.RaiseChangeEvent()
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    If Not Log Is Nothing Then
                        If Log.TracingOn = False Then Log.TracingOn = True
                        Log.Write("ACTMonitoring.CurrentRecordManager.WriteData: ac is nothing")
                    End If
                    Exit Sub
                End If
            Else
                If Not Log Is Nothing Then
                    If Log.TracingOn = False Then Log.TracingOn = True
                    Log.Write("Record passed to ACTMonitoring.CurrentRecordManager.WriteData is nothing")
                End If
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' Fills the field through the keyboard instead of assigning the control. The column is
        ''' selected in the current view so the keystrokes go to it, then the escaped text is typed
        ''' and, when events are wanted, Tab leaves the field. When the field has no control on the
        ''' layout, nothing happens and nothing is traced.
        ''' </summary>
        Private Sub WriteDataWithSendKeys(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, _
            ByVal Record As Object, ByVal Value As Object, ByVal FormattedValue As String, _
            ByVal OldValue As String, ByVal FlashControlAfterUpdate As Boolean, _
            ByVal DoNotRaiseEvents As Boolean, ByVal Log As TraceLog)

            If Record Is Nothing = False Then
                Dim CurrentView As ViewType = GetCurrentViewType(ACTAPPL)
                Dim ac As ACTFieldControl = LayoutFieldManager.GetControl(CurrentView, Field)

                If ac Is Nothing = False Then
                    Dim selectField As Act.Framework.ComponentModel.DBFieldDescriptor = ac.FieldDescriptor

                    ' Only the contact, company, group and opportunity views select a column; in
                    ' any other view the keys go to whatever control has focus.
                    Select Case CurrentView
                        Case ViewType.ContactView
                            ACTAPPL.UIContactManager.SelectContactColumn(selectField.TableName, selectField.ColumnName)
                        Case ViewType.CompanyView
                            ACTAPPL.UICompanyManager.SelectCompanyColumn(selectField.TableName, selectField.ColumnName)
                        Case ViewType.GroupView
                            ACTAPPL.UIGroupManager.SelectGroupColumn(selectField.TableName, selectField.ColumnName)
                        Case ViewType.OpportunityView
                            ACTAPPL.UIOpportunityManager.SelectOpportunityColumn(selectField.TableName, selectField.ColumnName)
                    End Select
                    ' Typing happens only when the control's text differs from the raw new value;
                    ' the flash below runs either way.
                    If ac.Value <> Value Then
                        ' SendKeys reads +, ^, %, ~, braces and parentheses as key codes, so
                        ' FormattedValue is escaped before it is sent.
                        SendKeys.Send(EscapeSendKeys(FormattedValue))
                        If DoNotRaiseEvents = False Then
                            ' Tab moves focus off the field, the way a user leaves it; it is
                            ' skipped when DoNotRaiseEvents is True.
                            SendKeys.Send("{TAB}")
                        End If
                    End If
                    If FlashControlAfterUpdate Then ac.FlashControl(Drawing.Color.Red, Drawing.Color.White)
                End If
            Else
                If Not Log Is Nothing Then
                    If Log.TracingOn = False Then Log.TracingOn = True
                    Log.Write("Record passed to ACTMonitoring.CurrentRecordManager.WriteData is nothing")
                End If
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' Wraps each SendKeys special character in braces so it is typed literally, for example
        ''' a+b{c} becomes a{+}b{{}c{}}. Nothing is returned unchanged.
        ''' </summary>
        Private Function EscapeSendKeys(ByVal Text As String) As String
            If Text Is Nothing Then Return Text
            Dim sb As New System.Text.StringBuilder()
            For Each c As Char In Text
                If "+^%~(){}[]".IndexOf(c) >= 0 Then
                    sb.Append("{"c).Append(c).Append("}"c)
                Else
                    sb.Append(c)
                End If
            Next
            Return sb.ToString()
        End Function

    End Module

End Namespace
