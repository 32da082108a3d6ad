' Opens a template workbook in its own Excel instance through late-bound COM, after first loading
' the add-in workbook, and collects the text of visible cells that contain the markers "[[C:",
' "[[P:" or "[[My:" into three public arrays. Launch runs Start on a new thread, blocks until it
' ends, then hands this object to modExcel.threadScanTemplate_Completed for the result. Start
' calls GetAlreadyOpenedExcel before creating Excel and passes that text to GetNewProcess
' afterward, storing the process name that CloseExcel may kill. The constructor arguments are only
' stored and exposed read-only for the completion step.
Option Explicit On

'http://www.vbforums.com/showthread.php?t=529868

Imports System.Windows.Forms
Imports System
Imports System.Threading
Imports System.ComponentModel.BackgroundWorker
Imports System.Globalization
Imports System.Reflection

Public Class ThreadScanTemplate

    ''' <summary>
    ''' Each array stays Nothing until its first match and then grows by one per matching cell, so
    ''' readers must test for Nothing. The whole cell text is stored, duplicates are kept, and a
    ''' cell holding several marker kinds is added to several arrays.
    ''' </summary>
    Public sCellsWithProductField As String() = Nothing
    Public sCellsWithRecordField As String() = Nothing
    Public sCellsWithMyRecordField As String() = Nothing

    ''' <summary>
    ''' Raised from the worker thread only after a scan that reaches its end, and after CloseExcel
    ''' has run, so handlers run on that thread with Excel already closed.
    ''' </summary>
    Public Event ThreadDone(ByVal th As ThreadScanTemplate)
    Private _TempFileToScan As String
    Private _Template As String
    Private _UseRegularNextNumber As Boolean
    Private _AutoNumber As Autonumber
    Private _BypassNumber As String
    Private _frmMain As FormMain
    Private _AttachFile As Boolean
    Private _UpdateContact As Boolean

    Private aProcesses() As Process
    ''' <summary>
    ''' Both initializers run at construction, so they refer to the thread that creates this object,
    ''' not the one Start later runs on.
    ''' </summary>
    Private ThisThread As Thread = Thread.CurrentThread
    Private origCulture As System.Globalization.CultureInfo = ThisThread.CurrentCulture
    Private oExcel As Object = Nothing
    Private oBooks As Object = Nothing
    Private oWorkBook As Object = Nothing
    Private oAddin As Object
    ''' <summary>
    ''' Set by Start from GetNewProcess and read by CloseExcel as the process to kill.
    ''' </summary>
    Private ProcessCreatedByUs As String


    Public Sub New(ByVal frmMain As Object, ByVal TempFileToScan As String, ByVal Template As String, ByVal AttachFile As Boolean, ByVal UpdateContact As Boolean, ByVal UseRegularNextNumber As Boolean, ByVal AutoNumber As Autonumber, ByVal BypassNumber As String)
        ' A frmMain that is not a FormMain throws InvalidCastException here; Nothing is accepted.
        _frmMain = CType(frmMain, FormMain)
        _TempFileToScan = TempFileToScan
        _Template = Template
        _UseRegularNextNumber = UseRegularNextNumber
        _AutoNumber = AutoNumber
        _BypassNumber = BypassNumber
        _AttachFile = AttachFile
        _UpdateContact = UpdateContact
    End Sub

    ''' <summary>
    ''' Join blocks the caller until Start returns, so the caller gets no concurrency. The
    ''' completion call runs even when Start returned early after a failure.
    ''' </summary>
    Public Function Launch() As Boolean
        Dim th As Thread
        Dim startThread As ThreadStart = AddressOf Start
        th = New Thread(startThread)
        th.Start()
        th.Join()

        Return modExcel.threadScanTemplate_Completed(Me)
    End Function

    Public Sub Start()
        Dim i As Integer
        Dim sTmpText As String = ""
        'pour ne pas perdre le StatusBar de Excel, on check s'il y a déjà une application Excel qui tourne
        ' car en ouvrant un nouveau fichier Excel, on va perdre le StatusBar actuel.
        sTmpText = GetAlreadyOpenedExcel()

        Try
            ' If Excel cannot be created, Start returns before anything is opened, and ThreadDone
            ' is not raised.
            oExcel = CreateObject("Excel.Application")
            oBooks = oExcel.Workbooks
        Catch ex As Exception
            MessageBox.Show("Unable to establish communication with Excel!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        'Get the process name before opening the template
        ProcessCreatedByUs = GetNewProcess(sTmpText)

        Try
            ' Sized to the number of ExcelParam members and filled with Missing.Value, so every
            ' Open parameter counts as omitted except those set by index. This relies on the
            ' ExcelParam values matching the positions of the Workbooks.Open parameters.
            Dim oArgs(0 To [Enum].GetValues(GetType(ExcelParam)).Length - 1) As Object
            For i = 0 To oArgs.GetUpperBound(0)
                oArgs(i) = System.Reflection.Missing.Value
            Next
            oArgs(ExcelParam.Filename) = Plugin.ThisAddon.DataFolder & "\" & Plugin.ADDIN_XLA
            oArgs(ExcelParam.[ReadOnly]) = False
            Try
                ' The call goes through InvokeMember with an en-US culture. If it fails, Open is
                ' retried late-bound with only AddToMru.
                oAddin = oBooks.GetType().InvokeMember("Open", BindingFlags.InvokeMethod, Nothing, oBooks, oArgs, New CultureInfo("en-US"))
            Catch ex As Exception
                oAddin = oExcel.Workbooks.Open(Plugin.ThisAddon.DataFolder & "\" & Plugin.ADDIN_XLA, AddToMru:=False)
            End Try
        Catch ex As Exception
            ' Only reached when both ways of opening the add-in fail. Excel is closed before
            ' returning.
            MessageBox.Show("The Excel Template Add-In cannot be opened. Make sure it is not already open." & vbCr & ex.Message & vbCr & Plugin.ThisAddon.DataFolder & "\" & Plugin.ADDIN_XLA, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            CloseExcel()
            Return
        End Try

        Try
            Try
                Dim oArgs1(0 To [Enum].GetValues(GetType(ExcelParam)).Length - 1) As Object
                For i = 0 To oArgs1.GetUpperBound(0)
                    oArgs1(i) = System.Reflection.Missing.Value
                Next
                oArgs1(ExcelParam.Filename) = _TempFileToScan
                ' UpdateLinks False keeps external links from being refreshed when the template
                ' opens.
                oArgs1(ExcelParam.UpdateLinks) = False
                oArgs1(ExcelParam.[ReadOnly]) = False

                Try
                    oWorkBook = oBooks.GetType().InvokeMember("Open", BindingFlags.InvokeMethod, Nothing, oBooks, oArgs1, New CultureInfo("en-US"))
                Catch ex As Exception
                    ' This fallback opens with Editable False, unlike the primary call, which sets
                    ' ReadOnly False.
                    oWorkBook = oExcel.Workbooks.Open(_TempFileToScan, Editable:=False, AddToMRU:=False)
                End Try

            Catch ex As Exception
                MessageBox.Show("The template " & _TempFileToScan & " cannot be opened." & vbCrLf & ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Returning here still runs the outer Finally, which closes the workbook and quits
                ' Excel. CloseExcel, the add-in close and the process kill are not reached.
                Return
            End Try
            'http://msdn.microsoft.com/en-us/library/office/ff841185.aspx
            Try
                ' A failure to set EnableAutoRecover is ignored so that the scan goes on.
                oWorkBook.EnableAutoRecover = False
            Catch ex As Exception
            End Try

            Dim oSheet As Object
            Dim oSheetVisible As Object
            Dim oCol As Object
            Dim oNames As Object
            Dim oRange As Object
            ' Sheets are indexed from 1, and the Sheets collection is fetched again on each pass
            ' through InvokeMember.
            For i = 1 To oWorkBook.Sheets.Count
                oSheet = oWorkBook.GetType().InvokeMember("Sheets", BindingFlags.GetProperty, Nothing, oWorkBook, Nothing, New CultureInfo("en-US"))
                oSheetVisible = oSheet(i).GetType().InvokeMember("Visible", BindingFlags.GetProperty, Nothing, oSheet(i), Nothing, New CultureInfo("en-US"))
                ' -1 is Excel's xlSheetVisible, so hidden and very hidden sheets are skipped.
                If oSheetVisible = -1 Then
                    oCol = Nothing
                    oRange = Nothing

                    'S'il y a des Named cells ET un NamedCell qui se trouve dans le sheet, on scan uniquement les Namedcells
                    'sinon, on scan toute la page usedRange
                    'GET SHEET RANGE TO SCAN
                    oNames = oSheet(i).GetType().InvokeMember("Names", BindingFlags.GetProperty, Nothing, oSheet(i), Nothing, New CultureInfo("en-US"))
                    If Not oNames Is Nothing Then
                        Dim NumberOfNamedCells As Integer = oNames.Count
                        Try
                            For j As Integer = 1 To NumberOfNamedCells
                                ' A case-insensitive match on a name ending in "!areatoscan" picks
                                ' the sheet-scoped name, and the first match wins. Any error while
                                ' reading the names is swallowed, so oRange stays Nothing and the
                                ' whole UsedRange is scanned.
                                If oNames(j).Name.Tolower().ToString().EndsWith("!areatoscan") Then
                                    oRange = oSheet(i).GetType().InvokeMember("RefersToRange", BindingFlags.GetProperty, Nothing, oNames(j), Nothing, New CultureInfo("en-US"))
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    If oRange Is Nothing Then
                        oRange = oSheet(i).GetType().InvokeMember("UsedRange", BindingFlags.GetProperty, Nothing, oSheet(i), Nothing, New CultureInfo("en-US"))
                    End If
                    If Not oRange Is Nothing Then
                        ' Enumerating the range visits every cell. Empty cells give Nothing, and
                        ' values that CStr cannot convert leave sValue Nothing, so both are
                        ' skipped.
                        For Each oCol In oRange
                            Dim oValue As Object = oCol.GetType().InvokeMember("Value", BindingFlags.GetProperty, Nothing, oCol, Nothing, New CultureInfo("en-US"))
                            If Not oValue Is Nothing Then
                                Dim sValue As String = Nothing
                                Try
                                    sValue = CStr(oValue)
                                Catch ex As Exception
                                End Try
                                If Not sValue Is Nothing Then
                                    ' The tests are independent and case-sensitive. For example,
                                    ' "Dear [[C:Name]] from [[My:Company]]" goes into both
                                    ' sCellsWithRecordField and sCellsWithMyRecordField, while
                                    ' "[[c:Name]]" matches nothing.
                                    If sValue.IndexOf("[[C:") > -1 Then
                                        If sCellsWithRecordField Is Nothing Then
                                            ' The first match creates a one-element array. Each
                                            ' later match copies the whole array into one a slot
                                            ' larger through ReDim Preserve.
                                            ReDim sCellsWithRecordField(0)
                                            sCellsWithRecordField(0) = sValue
                                        Else
                                            ReDim Preserve sCellsWithRecordField(sCellsWithRecordField.GetUpperBound(0) + 1)
                                            sCellsWithRecordField(sCellsWithRecordField.GetUpperBound(0)) = sValue
                                        End If
                                    End If
                                    If sValue.IndexOf("[[P:") > -1 Then
                                        If sCellsWithProductField Is Nothing Then
                                            ReDim sCellsWithProductField(0)
                                            sCellsWithProductField(0) = sValue
                                        Else
                                            ReDim Preserve sCellsWithProductField(sCellsWithProductField.GetUpperBound(0) + 1)
                                            sCellsWithProductField(sCellsWithProductField.GetUpperBound(0)) = sValue
                                        End If
                                    End If
                                    If sValue.IndexOf("[[My:") > -1 Then
                                        If sCellsWithMyRecordField Is Nothing Then
                                            ReDim sCellsWithMyRecordField(0)
                                            sCellsWithMyRecordField(0) = sValue
                                        Else
                                            ReDim Preserve sCellsWithMyRecordField(sCellsWithMyRecordField.GetUpperBound(0) + 1)
                                            sCellsWithMyRecordField(sCellsWithMyRecordField.GetUpperBound(0)) = sValue
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Receives the last cell the loop assigned, or Nothing when no range was
                    ' scanned. In that case the failure is caught inside releaseObject.
                    releaseObject(oCol)
                End If
            Next

            ' CloseExcel runs before ThreadDone is raised. The Finally below then repeats Close
            ' and Quit on objects that are already released, and any errors there are swallowed.
            CloseExcel()

            RaiseEvent ThreadDone(Me)
        Catch ex As Exception
            ' Any error during the scan lands here. ThreadDone is not raised, and the arrays keep
            ' whatever was collected before the error.
            MessageBox.Show("Unable to scan template: " & vbCrLf & vbCrLf & ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK)
        Finally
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
    ''' Each object sits in its own Try so that one failure does not stop the later steps. An object
    ''' is released only if its Close or Quit succeeded, because release follows it in the same Try.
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

        'Kill only if not set for the Addin, too
        If Not Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CLOSE_DONOTFORCE) Then
            ' This runs whether or not the closes and quits above succeeded.
            KillExcelProcess(ProcessCreatedByUs)
        End If

    End Sub

    ''' <summary>
    ''' obj is passed ByVal, so setting it to Nothing clears only the local copy and the caller's
    ''' field keeps its reference. Passing Nothing makes ReleaseComObject throw, which is caught.
    ''' Every call forces a full GC.Collect.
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

    ''' <summary>
    ''' Returns the stored FormMain, typed as Object.
    ''' </summary>
    Public ReadOnly Property frmMain() As Object
        Get
            Return _frmMain
        End Get
    End Property
    Public ReadOnly Property ScannedFile() As String
        Get
            Return _TempFileToScan
        End Get
    End Property
    Public ReadOnly Property UseRegularNextNumber() As Integer
        Get
            ' Converts the stored Boolean the VB way: True gives -1 and False gives 0.
            Return CType(_UseRegularNextNumber, Integer)
        End Get
    End Property
    Public ReadOnly Property AutoNumber() As Autonumber
        Get
            Return _AutoNumber
        End Get
    End Property
    Public ReadOnly Property BypassNumber() As String
        Get
            Return _BypassNumber
        End Get
    End Property

    Public ReadOnly Property AttachFile() As Boolean
        Get
            Return _AttachFile
        End Get
    End Property

    Public ReadOnly Property UpdateContact() As Boolean
        Get
            Return _UpdateContact
        End Get
    End Property
    Public ReadOnly Property Template() As String
        Get
            Return _Template
        End Get
    End Property
End Class
