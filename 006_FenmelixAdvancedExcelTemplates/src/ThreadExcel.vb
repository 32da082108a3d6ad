' Opens a template workbook in a separate Excel instance on a worker thread and collects every
' cell text holding a "[[C:", "[[P:" or "[[My:" marker into three public arrays. Launch runs Start
' on a new thread and waits for it to finish. Start snapshots the running Excel processes, creates
' Excel, loads the add-in, opens the template read-only, scans each visible sheet, then shuts
' Excel down through CloseExcel and raises ThreadDone. The read-only properties hand the
' constructor arguments back to whoever handles ThreadDone.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Public Class ThreadScanTemplate

  Public Event ThreadDone As ThreadDoneEventHandler

  Private _TempFileToScan As String
  Private _Template As String

  Private _UseRegularNextNumber As Boolean
  Private _AutoNumber As Autonumber
  Private _BypassNumber As String
  Private _frmMain As FormMain
  Private _AttachFile As Boolean
  Private _UpdateContact As Boolean
  Private _curLookup As Boolean

  ''' <summary>
  ''' Each array stays Nothing until its first match, then grows by one entry per matching cell in
  ''' sheet and cell order; a cell holding several kinds of marker appears in each matching array.
  ''' </summary>
  Public sCellsWithProductField As String() = Nothing
  Public sCellsWithRecordField As String() = Nothing
  Public sCellsWithMyRecordField As String() = Nothing

  Private aProcesses As Process()
  ''' <summary>
  ''' These are captured when the object is constructed, so they refer to the constructing thread,
  ''' not the worker that later runs Start.
  ''' </summary>
  Private ThisThread As Thread = Thread.CurrentThread
  Private origCulture As Globalization.CultureInfo = ThisThread.CurrentCulture
  Private bCultureChanged As Boolean
  Private oExcel As Object = Nothing
  Private oWorkBook As Object = Nothing
  Private oAddin As Object
  ''' <summary>
  ''' Identifies the Excel process started by this instance, as returned by GetNewProcess;
  ''' CloseExcel passes it to KillExcelProcess.
  ''' </summary>
  Private ProcessCreatedByUs As String

  Public Sub New(ByVal frmMain As Object, ByVal TempFileToScan As String, ByVal Template As String, ByVal AttachFile As Boolean, ByVal UpdateContact As Boolean, ByVal UseRegularNextNumber As Boolean, ByVal AutoNumber As Autonumber, ByVal BypassNumber As String, ByVal curLookup As Boolean)
    _frmMain = CType(frmMain, FormMain)
    _TempFileToScan = TempFileToScan
    _Template = Template
    _UseRegularNextNumber = UseRegularNextNumber
    _AutoNumber = AutoNumber
    _BypassNumber = BypassNumber
    _AttachFile = AttachFile
    _UpdateContact = UpdateContact
    _curLookup = curLookup
  End Sub

  Public Function Launch() As Boolean
    Dim scanThread As Thread
    Dim ts As ThreadStart
    ts = New ThreadStart(AddressOf Me.Start)
    scanThread = New Thread(ts)
    scanThread.Start()
    ' Join blocks the caller until Start has returned, so the arrays are filled, or left Nothing
    ' on failure, before the completion call below.
    scanThread.Join()
    threadScanTemplate_Completed(Me)
  End Function

  Public Sub Start()
    Dim DuplicateXL As String = ""
    ' Taken before CreateObject so that GetNewProcess can tell the newly started Excel apart from
    ' instances that were already running.
    DuplicateXL = GetAlreadyOpenedExcel()
    Try
      oExcel = CreateObject("Excel.Application")
    Catch ex As Exception
      System.Windows.Forms.MessageBox.Show("Unable to establish communication with Excel!" & vbCrLf & ex.Message, ThisAddOn.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
      Exit Sub
    End Try
    ProcessCreatedByUs = GetNewProcess(DuplicateXL)
    Try
      oAddin = oExcel.Workbooks.Open(ThisAddOn.DataFolder & "\" & ADDIN_XLA, AddToMRU:=False)
    Catch
      ' If the first open fails, the thread culture is switched to en-US and the open is tried
      ' once more; bCultureChanged records that the switch happened.
      Try
        bCultureChanged = True
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        oAddin = oExcel.Workbooks.Open(ThisAddOn.DataFolder & "\" & ADDIN_XLA, AddToMRU:=False)
      Catch exx As Exception
        ' A failure here shuts Excel down before any template is open, and ThreadDone is not
        ' raised.
        MessageBox.Show("The Excel Template Add-In cannot be opened. Make sure it is not already open." & vbCr & exx.Message & vbCr & ThisAddOn.DataFolder & "\" & ADDIN_XLA, ThisAddOn.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        CloseExcel()
        Exit Sub
      End Try
    End Try

    Try
      Try
        ' Opened read-only and kept off the recent-files list; on failure the user is told and
        ' Excel is closed without raising ThreadDone.
        oWorkBook = oExcel.Workbooks.Open(_TempFileToScan, Editable:=False, AddToMRU:=False)
      Catch ex As Exception
        MessageBox.Show("The template " & _TempFileToScan & " cannot be opened." & vbCrLf & ex.Message, ThisAddOn.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        CloseExcel()
        Exit Sub
      End Try
      Try
        oWorkBook.EnableAutoRecover = False
      Catch ex As Exception
      End Try

      Dim rng As Object = Nothing
      Dim n As Integer
      For n = 1 To oWorkBook.Sheets.Count
        rng = Nothing
        ' -1 is Excel's visible state, so hidden and very hidden sheets are skipped.
        If oWorkBook.Sheets(n).visible = -1 Then
          Dim cell As Object = Nothing
          Dim areatoscan As Object = Nothing
          Try
            ' A sheet-level name "AreaToScan" limits the scan to its range; when the sheet lacks
            ' it the lookup throws, areatoscan stays Nothing and the sheet's used range is scanned
            ' instead.
            areatoscan = oWorkBook.Sheets(n).Names("AreaToScan")
          Catch ex As Exception
          End Try
          If Not areatoscan Is Nothing Then
            rng = areatoscan.RefersToRange
          ElseIf rng Is Nothing Then
            rng = oWorkBook.Sheets(n).UsedRange
            Debug.Print(oWorkBook.sheets(n).Name & " " & rng.Address.ToString)
          End If
          If Not rng Is Nothing Then
            Dim sCell As String
            For Each cell In rng
              If Not cell.value Is Nothing Then
                sCell = Nothing
                ' A value that fails conversion to String leaves sCell Nothing, so that cell is
                ' skipped.
                Try
                  sCell = cell.value
                Catch ex As Exception
                End Try
                If Not sCell Is Nothing Then
                  ' Example: a cell reading "Total [[C:Name]] [[P:Price]]" is added to
                  ' sCellsWithRecordField and sCellsWithProductField but not to
                  ' sCellsWithMyRecordField.
                  If sCell.IndexOf("[[C:") > -1 Then
                    If sCellsWithRecordField Is Nothing Then
                      ReDim sCellsWithRecordField(0)
                      sCellsWithRecordField(0) = sCell
                    Else
                      ReDim Preserve sCellsWithRecordField(sCellsWithRecordField.GetUpperBound(0) + 1)
                      sCellsWithRecordField(sCellsWithRecordField.GetUpperBound(0)) = sCell
                    End If
                  End If
                  If sCell.IndexOf("[[P:") > -1 Then
                    If sCellsWithProductField Is Nothing Then
                      ReDim sCellsWithProductField(0)
                      sCellsWithProductField(0) = sCell
                    Else
                      ReDim Preserve sCellsWithProductField(sCellsWithProductField.GetUpperBound(0) + 1)
                      sCellsWithProductField(sCellsWithProductField.GetUpperBound(0)) = sCell
                    End If
                  End If
                  If sCell.IndexOf("[[My:") > -1 Then
                    If sCellsWithMyRecordField Is Nothing Then
                      ReDim sCellsWithMyRecordField(0)
                      sCellsWithMyRecordField(0) = sCell
                    Else
                      ReDim Preserve sCellsWithMyRecordField(sCellsWithMyRecordField.GetUpperBound(0) + 1)
                      sCellsWithMyRecordField(sCellsWithMyRecordField.GetUpperBound(0)) = sCell
                    End If
                  End If
                End If
              End If
            Next cell
          End If
          releaseObject(cell)
        End If
      Next n
      ' Reached only when every sheet was scanned without an exception; ThreadDone fires after
      ' Excel is shut down, so handlers can use only the collected arrays, not the workbook.
      CloseExcel()
      RaiseEvent ThreadDone(Me)
    Catch ex As Exception
      ' On a scan error the user sees a message and ThreadDone is not raised.
      MessageBox.Show("Unable to scan template: " & vbCrLf & vbCrLf & ex.Message, ThisAddOn.Name, MessageBoxButtons.OK)
    Finally
      ' Runs on every exit from the outer Try, including the successful path after CloseExcel;
      ' errors from closing or quitting are ignored so the references are still released.
      Try
        oWorkBook.Close(False)
      Catch ex As Exception
      Finally
        releaseObject(oWorkBook)
      End Try
      Try
        oExcel.Quit()
      Catch ex As Exception
      Finally
        releaseObject(oExcel)
      End Try
    End Try
  End Sub

  ''' <summary>
  ''' Each step is wrapped separately so a failure closing one object doesn't stop the rest, and the
  ''' process recorded in ProcessCreatedByUs is killed last in every case.
  ''' </summary>
  Private Sub CloseExcel()
    Try
      oWorkBook.Close(False)
      releaseObject(oWorkBook)
    Catch ex As Exception
    End Try
    Try
      oAddin.Close(False)
      releaseObject(oAddin)
    Catch ex As Exception
    End Try
    Try
      oExcel.Quit()
      releaseObject(oExcel)
    Catch ex As Exception
    End Try
    KillExcelProcess(ProcessCreatedByUs)
  End Sub

  ''' <summary>
  ''' Releases the COM reference and forces a garbage collection on every call, whether or not the
  ''' release succeeded.
  ''' </summary>
  Private Sub releaseObject(ByVal obj As Object)
    Try
      System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
      obj = Nothing
    Catch ex As Exception
      obj = Nothing
    Finally
      GC.Collect()
    End Try
  End Sub

  ReadOnly Property frmMain() As Object
    Get
      Return _frmMain
    End Get
  End Property

  ReadOnly Property ScannedFile() As String
    Get
      Return _TempFileToScan
    End Get
  End Property

  ''' <summary>
  ''' The Boolean field is returned as Integer, so True reads as -1 and False as 0.
  ''' </summary>
  ReadOnly Property UseRegularNextNumber() As Integer
    Get
      Return _UseRegularNextNumber
    End Get
  End Property

  ReadOnly Property AutoNumber() As Autonumber
    Get
      Return _AutoNumber
    End Get
  End Property

  ReadOnly Property BypassNumber() As String
    Get
      Return _BypassNumber
    End Get
  End Property

  ReadOnly Property AttachFile() As Boolean
    Get
      Return _AttachFile
    End Get
  End Property

  ReadOnly Property CurrentLookup() As Boolean
    Get
      Return _curLookup
    End Get
  End Property

  ReadOnly Property UpdateContact() As Boolean
    Get
      Return _UpdateContact
    End Get
  End Property

  ReadOnly Property Template() As String
    Get
      Return _Template
    End Get
  End Property

  Public Delegate Sub ThreadDoneEventHandler(ByVal th As ThreadScanTemplate)

End Class

Public Enum NumberType
  Contact
  Group
  Company
  Opp
End Enum
