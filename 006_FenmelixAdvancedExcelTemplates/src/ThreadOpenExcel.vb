' Opens a template workbook in a new late-bound Excel instance on a background thread, after
' loading an add-in workbook and before running that add-in's AddIn_Start macro. When not opened
' for edition, the template is first trimmed of empty sheets and its sheets are duplicated once
' per extra record; after the macro the sheets are recalculated. The Excel, workbook and add-in
' objects and the process name live in fields that Start fills and CloseExcel releases. Callers
' construct the object and call Launch, which runs Start on its own thread.
Imports System.Threading
Imports Fenmelix.ACTExpo.ApplicationSettings

Public Class ThreadOpenExcel

    ''' <summary>
    ''' The file to open in Excel.
    ''' </summary>
    ''' <remarks></remarks>
    Private _File As String

    ''' <summary>
    ''' True to show the resulting Excel file.
    ''' </summary>
    ''' <remarks></remarks>
    Private _ShowExcel As Boolean

    ''' <summary>
    ''' If true, open the templates in edition mode. Otherwise open them in read only mode.
    ''' </summary>
    ''' <remarks></remarks>
    Private _OpenForEdition As Boolean

    ''' <summary>
    ''' How many records are in the Excel file? If the file contains more than one record 
    ''' (each record is a duplicate of the toplevel sheet), pass a parameter to this class with
    ''' the record count. The template will then be duplicated automatically.
    ''' </summary>
    ''' <remarks></remarks>
    Private _RecordCount As Integer = 1

    Private aProcesses() As Process
    ''' <summary>
    ''' These defaults capture the constructing thread; Start overwrites both with the worker thread
    ''' before any culture change, so the Finally block restores the right thread's culture.
    ''' </summary>
    Private ThisThread As Thread = Thread.CurrentThread
    Private origCulture As System.Globalization.CultureInfo = ThisThread.CurrentCulture
    Private bCultureChanged As Boolean

    Private oExcel As Object = Nothing
    Private oWorkBook As Object = Nothing
    Private oAddin As Object = Nothing
    ''' <summary>
    ''' Filled from GetNewProcess after Excel is created and handed to KillExcelProcess on close or
    ''' on an unexpected error.
    ''' </summary>
    Private ProcessCreatedByUs As String = ""

    ''' <summary>
    ''' _RecordCount keeps its default of 1 here, so the duplication loop in Start (from 2 to
    ''' _RecordCount) does not run.
    ''' </summary>
    Sub New(ByVal File As String, ByVal ShowExcel As Boolean, ByVal OpenForEdition As Boolean)
        _File = File
        _ShowExcel = ShowExcel
        _OpenForEdition = OpenForEdition
    End Sub

    Sub New(ByVal File As String, ByVal ShowExcel As Boolean, ByVal OpenForEdition As Boolean, ByVal RecordCount As Integer)
        _File = File
        _ShowExcel = ShowExcel
        _OpenForEdition = OpenForEdition
        _RecordCount = RecordCount
    End Sub

    ''' <summary>
    ''' Returns at once; each call starts a separate thread, and all errors are reported by message
    ''' boxes raised from that thread.
    ''' </summary>
    Public Sub Launch()
        Dim myThread As Thread
        Dim myThreadStart As New ThreadStart(AddressOf Start)
        myThread = New Thread(myThreadStart)
        myThread.Start()
    End Sub

    Private Sub Start()
        Dim AlreadyOpenedExcel As String = ""
        ThisThread = Thread.CurrentThread
        origCulture = ThisThread.CurrentCulture

        ' Read before CreateObject so the result can be compared against the processes that exist
        ' afterwards.
        AlreadyOpenedExcel = GetAlreadyOpenedExcel()

        Try
            oExcel = CreateObject("Excel.Application")
        Catch exp As Exception
            MessageBox.Show("Unable to establish communication with Excel!" & vbNewLine & exp.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Nothing has been created yet, so there is nothing to close.
            Return
        End Try

        ProcessCreatedByUs = GetNewProcess(AlreadyOpenedExcel)

        Try
            Try
                oAddin = oExcel.Workbooks.Open(ThisAddon.DataFolder & "\" & ADDIN_XLA, _
                      AddToMru:=False)

            Catch ex As Exception
                Try
                    'Try to reopen XLA (for a PC that might use Xls as default directory separator).
                    bCultureChanged = True
                    ThisThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                    oAddin = oExcel.Workbooks.Open(ThisAddon.DataFolder & "\" & ADDIN_XLA, _
                        AddToMru:=False)
                    Try
                        ' Toggling Installed off and on is attempted only after the en-US retry;
                        ' any failure is ignored.
                        oAddin.Installed = False
                        oAddin.Installed = True
                    Catch ex3 As Exception

                    End Try
                Catch ex2 As Exception
                    ' Execution continues after this message; the later AddIn_Start call then
                    ' fails and closes Excel.
                    MessageBox.Show("The Excel Template Add-In cannot be opened. Make sure it is not already open." & vbCr & ex2.Message & vbCr & ThisAddon.DataFolder & "\" & ADDIN_XLA, ThisAddon.Name, _
      MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End Try

            Try
                oWorkBook = oExcel.Workbooks.Open( _
                    _File, _
                    Editable:=_OpenForEdition, _
                    AddToMRU:=False)

            Catch ex As Exception
                MessageBox.Show("The template " & _File & " cannot be opened." & vbNewLine & ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                CloseExcel()
                Return
            End Try

            Try
                oWorkBook.EnableAutoRecover = False
            Catch exp As Exception

            End Try

            ' Read-only preparation: remove empty sheets, then clone the remaining sheets for each
            ' record beyond the first.
            If Not _OpenForEdition Then
                Dim i As Integer

                ' Walks backwards because each deletion shifts the indexes of the sheets after it.
                For i = oWorkBook.Sheets.Count To 1 Step -1
                    Dim oSheet As Object = oWorkBook.Worksheets(i)

                    'Delete empty sheets
                    If Me.IsSheetEmpty(oSheet) Then
                        ' Alerts are turned off only around the delete so Excel does not ask for
                        ' confirmation.
                        oExcel.DisplayAlerts = False
                        Try
                            oSheet.Delete()
                        Catch e1 As Exception

                        End Try
                        oExcel.DisplayAlerts = True
                    End If
                Next i

                'If we have more than one record, let's loop to create anew sheet as many time
                'necessary.
                Dim i2 As Integer
                Dim s() As String
                ReDim s(oWorkBook.Sheets.Count() - 1)
                For i2 = 1 To oWorkBook.Sheets.Count()
                    Dim oSheet As Object = oWorkBook.Worksheets(i2)

                    ' Names are cut to 26 characters to leave room for the "(n)" suffix within
                    ' Excel's sheet-name limit; a 30-character name keeps its first 26 and, for
                    ' record 12, becomes 30 characters.
                    If oSheet.name.ToString().Length > 26 Then
                        s(i2 - 1) = oSheet.Name.ToString().Substring(0, 26)
                    Else
                        s(i2 - 1) = oSheet.Name
                    End If

                Next

                ' Fixed before copying, so the inner loop visits only the original sheets even
                ' though copies are appended at the end.
                Dim SheetCount As Integer = oWorkBook.Sheets.Count()

                ' With sheets A and B and _RecordCount 3, the workbook ends as A, B, A(2), B(2),
                ' A(3), B(3).
                For j As Integer = 2 To _RecordCount

                    'Find the sheets that concern a multi table.
                    For k As Integer = 1 To SheetCount
                        Dim oSheet As Object = oWorkBook.Worksheets(k)

                        oSheet.Copy(After:=oWorkBook.Sheets(oWorkBook.Sheets.Count()))

                        If Not s Is Nothing Then

                            Dim ItemWnd As Object = oWorkBook.Sheets(oWorkBook.Sheets.Count())
                            ItemWnd.Name = s(k - 1) & "(" & j & ")"

                        End If

                    Next

                Next
            End If

            Try
                ' The macro is qualified by the add-in file name so Excel resolves it in the
                ' add-in rather than in the template.
                oExcel.Application.Run(ADDIN_XLA & "!AddIn_Start")
            Catch ex As Exception
                ' Matches the text of a reflection invocation error and, only then, adds the note
                ' about 64-bit Excel.
                If ex.Message.ToLower.Contains("thrown by the target of an invocation") Then
                    MessageBox.Show("The Excel Template Add-In cannot be opened. Make sure it is not already open." & vbCr & ex.Message & vbCr & ThisAddon.DataFolder & "\" & ADDIN_XLA _
                    & vbCrLf & vbCrLf & "This error can occur as well if you're using EXCEL 64-bit. The add-on is only compatible with Excel 32-bit. If this is the case, either install Excel 32-bit or upgrade to Advanced Excel Templates II.", _
                    ThisAddon.Name, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("The Excel Template Add-In cannot be opened. Make sure it is not already open." & vbCr & ex.Message & vbCr & ThisAddon.DataFolder & "\" & ADDIN_XLA, ThisAddon.Name, _
               MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' Any failure here ends the run and closes Excel, since the template is unusable
                ' without the add-in.
                CloseExcel()
                Return
            End Try


            If Not _OpenForEdition Then


                'Recalculate everything as if we were pressing F9.
                Try
                    Dim i As Integer
                    Dim j As Integer = oWorkBook.Sheets.Count
                    ' Each sheet is calculated in turn; one failure stops the loop silently and
                    ' leaves Excel open.
                    For i = 1 To j
                        oWorkBook.Sheets(i).Calculate()
                    Next

                Catch ex As Exception

                End Try
            End If

            If _ShowExcel Then

                'If _OpenForEdition is False, we need to force the macros he has written in 
                'the workbook_open or workbook_new method to fire again.
                'This is because the Add-In may create a sheet before the user macro is called...
                'so the macro is inaccessible as long as the user does not reexecute it.
                If Not _OpenForEdition Then
                    Dim xlToRun As Object

                    ' Application and Run are called through reflection with an en-US culture,
                    ' independent of the thread's current culture.
                    xlToRun = oExcel.GetType().InvokeMember("Application", _
                        Reflection.BindingFlags.GetProperty, _
                        Nothing, _
                        oExcel, _
                        Nothing, _
                        New Globalization.CultureInfo("en-US"))
                    ' The workbook name is quoted so names containing spaces still form a valid
                    ' macro reference.
                    Dim args() As Object = {"'" & oWorkBook.Name & "'!RunAfterMerge"}
                    ' A workbook without a RunAfterMerge macro simply raises here and the error is
                    ' ignored.
                    Try
                        xlToRun.GetType().InvokeMember("Run", _
                            Reflection.BindingFlags.InvokeMethod, _
                            Nothing, _
                            xlToRun, _
                            args, _
                            New Globalization.CultureInfo("en-US"))
                    Catch ex As Exception

                    End Try

                End If

                oExcel.Visible = True

            Else
                ' With Excel hidden, the instance is kept for the configured delay in
                ' milliseconds, then closed.
                Thread.Sleep(CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CLOSETIMER_DELAY)))
                CloseExcel()
            End If

        Catch ex As Exception
            MessageBox.Show("Error Opening Document." & vbNewLine & vbNewLine & ex.Message, ThisAddon.Name)
            ' Only the process recorded in ProcessCreatedByUs is targeted, not Excel instances
            ' that were already running.
            KillExcelProcess(ProcessCreatedByUs)
        Finally
            ' Restores the culture only when the en-US retry changed it.
            If bCultureChanged Then
                ThisThread.CurrentCulture = origCulture
            End If
        End Try

    End Sub

    Private Function IsSheetEmpty(ByVal sh As Object) As Boolean
        ' True only when Excel reports A1 as the whole used range and A1 holds no value; a sheet
        ' with only formatting elsewhere has a wider UsedRange and is kept.
        If sh.UsedRange.Address = "$A$1" And sh.Range("A1").Cells.Value Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each step has its own Try so a failure, such as a null workbook after a failed open, does
    ''' not skip the later steps; the workbook and add-in close without saving before Quit.
    ''' </summary>
    Private Sub CloseExcel()
        Try
            oWorkBook.Close(False)
            releaseObject(oWorkBook)
        Catch ex As Exception

        End Try

        Try
            releaseObject(oExcel.Workbooks)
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

        ' The process is killed unless the CLOSE_DONOTFORCE setting is True.
        If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CLOSE_DONOTFORCE) = False Then
            KillExcelProcess(ProcessCreatedByUs)
        End If
    End Sub

    Private Sub releaseObject(ByVal obj As Object)
        Try
            ' Decrements the runtime-callable wrapper's reference count; GC.Collect in Finally
            ' runs whether or not the release succeeds.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

End Class
