' Assigns numbers from one Autonumber to the records in a list on a background thread while a
' progress form shows how far it has got. The constructor copies its inputs from the form, Go
' starts the thread, and Start sizes the bar, runs TreatRecordList and then restores the cursor
' and the close button. TreatRecordList writes each record's generated value into the autonumber's
' target field and advances the counter after each value it uses. When the input-monitor update
' setting is on, the record the user has open is not written here: its number is kept and set
' through CurrentRecordManager after the loop.
#Region " Imports "

Imports Fenmelix.ACTExpo
Imports Fenmelix.ActMonitoring

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports System.Windows.Forms

Imports System.Threading
#End Region

Public Class ThreadProgressBar

    Private thread As Thread
    Private _frm As frmProgressBar
    Private _curAn As Autonumber
    ''' <summary>
    ''' Untyped, so Count, the indexer and each record's ID and Update are resolved late-bound at
    ''' run time.
    ''' </summary>
    Private _RecordList
    Private _curTable As ACTFunctions.TableType

    ''' <summary>
    ''' Reads the autonumber, record list and table type once, so the form must hold them before
    ''' this object is built.
    ''' </summary>
    Public Sub New(ByVal frm As frmProgressBar)
        _frm = frm
        _curAn = frm._CurAn
        _RecordList = frm._RecordList
        _curTable = frm._curTable
    End Sub
    ''' <summary>
    ''' Returns at once; record processing and all form updates in Start run on the new thread.
    ''' </summary>
    Public Sub Go()
        Dim ts As New ThreadStart(AddressOf Start)
        thread = New Thread(ts)
        thread.Start()
    End Sub
    Private Sub Start()
        _frm.Cursor = Cursors.WaitCursor
        ' The maximum is set to the record count before processing, so ProgressBar1.Value = i + 1
        ' reaches exactly the maximum on the last record.
        If Not _RecordList Is Nothing Then _frm.ProgressBar1.Maximum = _RecordList.count
        TreatRecordList()
        _frm.btnClose.Text = "Close"
        _frm.Cursor = Cursors.Default
        _frm.TopMost = True
    End Sub
    Private Sub TreatRecordList()

        Dim i As Integer
        Dim CurrentRecord As Object = ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL)
        Dim sCurNumber As String = Nothing
        Dim dbField As DBFieldDescriptor = _curAn.TargetField(Plugin.ACTAPPL)
        Dim IsFieldTypeNumeric As Boolean

        If dbField Is Nothing Then
            MessageBox.Show("Cannot find the target field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        IsFieldTypeNumeric = (dbField.ACTFieldType = FieldDataType.Numeric)
        If Not _RecordList Is Nothing Then
            Dim iRecordListCount As Integer
            iRecordListCount = _RecordList.count - 1
            For i = 0 To iRecordListCount
                Dim curRecord As Object = _RecordList(i)

                Dim WriteValues As Boolean = True
                If curRecord.ID.ToString() = CurrentRecord.ID.ToString Then
                    WriteValues = Not Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.UPDATEMETHOD_ISMONITOR)
                End If

                If WriteValues Then
                    ' With Never, only records whose field is still Nothing get a value, and the
                    ' counter advances only for those, so skipped records use up no numbers.
                    If _curAn.Overwrite = Autonumber.OverWriteType.Never Then
                        If dbField.GetValue(curRecord) Is Nothing Then
                            ' A numeric field receives the value as an Integer when it parses as a
                            ' number; otherwise the raw value is written.
                            If IsFieldTypeNumeric AndAlso IsNumeric(_curAn(curRecord, Plugin.ACTAPPL)) Then
                                dbField.SetValue(curRecord, CInt(_curAn(curRecord, Plugin.ACTAPPL)))
                                curRecord.Update()
                                _curAn.Increment()
                            Else
                                dbField.SetValue(curRecord, _curAn(curRecord, Plugin.ACTAPPL))
                                curRecord.Update()
                                _curAn.Increment()
                            End If
                        End If
                        'overwrite numbers
                    Else
                        If IsFieldTypeNumeric AndAlso IsNumeric(_curAn(curRecord, Plugin.ACTAPPL)) Then
                            dbField.SetValue(curRecord, CInt(_curAn(curRecord, Plugin.ACTAPPL)))
                            curRecord.Update()
                            _curAn.Increment()
                        Else
                            dbField.SetValue(curRecord, _curAn(curRecord, Plugin.ACTAPPL))
                            curRecord.Update()
                            _curAn.Increment()
                        End If
                    End If
                Else
                    ' Only the open record reaches this branch; sCurNumber is cleared when Never
                    ' applies and the field already holds text, or when a numeric field would get
                    ' a non-numeric value, and the counter advances only when the number is kept.
                    sCurNumber = _curAn(curRecord, Plugin.ACTAPPL)
                    If (_curAn.Overwrite = Autonumber.OverWriteType.Never) Then
                        If Not CStr(CurrentRecordManager.Values.GetFieldValue(dbField, Nothing, curRecord)) = String.Empty Then
                            sCurNumber = Nothing

                        ElseIf IsFieldTypeNumeric Then
                            If IsNumeric(sCurNumber) Then
                                _curAn.Increment()
                            Else
                                sCurNumber = Nothing
                            End If
                        Else
                            _curAn.Increment()
                        End If
                    Else
                        If IsFieldTypeNumeric Then
                            If IsNumeric(sCurNumber) Then
                                _curAn.Increment()
                            Else
                                sCurNumber = Nothing
                            End If
                        Else
                            _curAn.Increment()
                        End If
                    End If
                End If

                ' With 5 records, i = 4 puts the bar at 5 of 5 and the label at 5 records
                ' processed; i = 0 gets the singular label.
                _frm.ProgressBar1.Value = i + 1
                If i > 0 Then
                    _frm.lblMessage.Text = CStr(i + 1) & " records processed"
                Else
                    _frm.lblMessage.Text = "1 record processed"
                End If
            Next
        End If
        ' sCurNumber is assigned only in the open-record branch, so it is set here only when that
        ' record was in the list and kept its number.
        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.UPDATEMETHOD_ISMONITOR) Then
            If sCurNumber IsNot Nothing Then
                'Input monitor sets the current number at the exact same moment (important!!)
                CurrentRecordManager.Values.SetFieldValue(dbField, sCurNumber, False, False, Plugin.TraceLog)
            End If
        End If

    End Sub
End Class
