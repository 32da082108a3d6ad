' Opens a workbook in a late-bound Excel automation session on a worker thread, after loading the
' template add-in and running its startup macro. Launch starts Start, which creates the Excel
' application, opens the add-in and then the file, and recalculates the sheets when the file is
' opened read-only. It then either shows Excel after running the workbook's RunAfterMerge macro,
' or waits a configured delay and shuts everything down. The COM handles live in fields so that
' CloseExcel can close the workbook, the add-in and the application, in that order, from any
' failure point. When Excel stays hidden, the process started here is identified so it can be
' killed after closing.
Imports Fenmelix
Imports Microsoft.VisualBasic.CallType
Imports Microsoft.VisualBasic.FileIO
Imports System.Globalization
Imports System.Threading

Public Class ThreadOpenExcel

    Private _File As String
    Private _ShowExcel As Boolean, _OpenForEdition As Boolean
    Private aProcesses() As Process
    ''' <summary>
    ''' Field initializers run inside the constructor, so this holds the thread that created the
    ''' object, not the worker thread started by Launch.
    ''' </summary>
    Private ThisThread As Thread = Thread.CurrentThread
    Private origCulture As CultureInfo = ThisThread.CurrentCulture
    Private oExcel As Object
    Private oBooks As Object = Nothing
    Private oWorkBook As Object = Nothing
    Private oAddin As Object = Nothing
    ''' <summary>
    ''' Set only when Excel is hidden, from the process lists taken before and after CreateObject,
    ''' and passed to KillExcelProcess on forced shutdown.
    ''' </summary>
    Private ProcessCreatedByUs As String = ""
    'MAIN CODE START
    Public Sub New(ByVal File As String, ByVal ShowExcel As Boolean, ByVal OpenForEdition As Boolean)

        _File = File
        _ShowExcel = ShowExcel
        _OpenForEdition = OpenForEdition

    End Sub

    ''' <summary>
    ''' Returns at once; Start runs on a new foreground thread, so the process keeps running until
    ''' Start finishes, including the hidden-mode sleep.
    ''' </summary>
    Public Sub Launch()
        'Prompt the thread to launch the method.
        Dim threadDelegate As ThreadStart = New ThreadStart(AddressOf Me.Start)
        Dim newThread As Thread = New Thread(threadDelegate)
        newThread.Start()
    End Sub

    Private Sub Start()

        Dim BeforeProcessID As String = ""

        ' The snapshot is taken before CreateObject so that the Excel process this call starts can
        ' be told apart from ones the user already had open.
        If Not _ShowExcel Then BeforeProcessID = GetAlreadyOpenedExcel()

        Try
            oExcel = CreateObject("Excel.Application")
            oBooks = oExcel.Workbooks
        Catch ex As Exception
            MessageBox.Show("Unable to establish communication with Excel!" & vbCrLf & ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        If Not _ShowExcel Then ProcessCreatedByUs = GetNewProcess(BeforeProcessID)

        Try

            Try

                ' One slot per ExcelParam value, all set to Type.Missing, so InvokeMember passes
                ' positional arguments and Excel uses its defaults for every slot not set; the
                ' enum values act as Open's parameter positions, so FileName must equal the
                ' position of Open's Filename argument.
                Dim oParams(System.Enum.GetValues(GetType(ExcelParam)).Length - 1) As Object
                For i As Integer = 0 To oParams.GetUpperBound(0)
                    oParams(i) = Type.Missing
                Next

                'Make Sure Add-In is opened
                oParams(ExcelParam.FileName) = Plugin.ThisAddon.DataFolder & "\" & Plugin.ADDIN_XLA
                oParams(ExcelParam.AddToMru) = False
                Try
                    ' Invoked with an en-US culture; if reflection fails, the catch retries with a
                    ' plain late-bound call using named arguments.
                    oAddin = oBooks.GetType.InvokeMember("Open", Reflection.BindingFlags.InvokeMethod, Nothing, oBooks, oParams, New CultureInfo("en-US"))
                Catch ex As Exception
                    oAddin = oExcel.Workbooks.Open(Plugin.ThisAddon.DataFolder & "\" & Plugin.ADDIN_XLA, AddToMru:=False)
                End Try

            Catch ex As Exception
                ' The 64-bit hint is added only when the message carries the reflection invocation
                ' wording.
                If ex.Message.ToLower.Contains("thrown by the target of an invocation") Then
                    MessageBox.Show("The Excel Template Add-In cannot be opened. Make sure it is not already open." & vbCr & ex.Message & vbCr & Plugin.ThisAddon.DataFolder & "\" & Plugin.ADDIN_XLA & vbCrLf & vbCrLf & "This error can occur as well if you're using EXCEL 64-bit. The add-on is only compatible with EXCEL 32-bit. If this is the case, either install Excel 32-bit or upgrade to Excel Quote-Invoice Maker II.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("The Excel Template Add-In cannot be opened. Make sure it is not already open." & vbCr & ex.Message & vbCr & Plugin.ThisAddon.DataFolder & "\" & Plugin.ADDIN_XLA, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' Closing here tears down the Excel instance before giving up; oWorkBook is still
                ' Nothing, and CloseExcel's per-step Try absorbs that.
                CloseExcel()
                Return
            End Try

            Try
                'Open File
                Dim oParams(System.Enum.GetValues(GetType(ExcelParam)).Length - 1) As Object
                For i As Integer = 0 To oParams.GetUpperBound(0)
                    oParams(i) = Type.Missing
                Next
                ' Editable follows OpenForEdition, and the same flag later decides whether sheets
                ' are recalculated and whether RunAfterMerge is run.
                oParams(ExcelParam.FileName) = _File
                oParams(ExcelParam.Editable) = _OpenForEdition
                oParams(ExcelParam.AddToMru) = False

                Try
                    oWorkBook = oBooks.GetType.InvokeMember("Open", Reflection.BindingFlags.InvokeMethod, Nothing, oBooks, oParams, New CultureInfo("en-US"))
                Catch ex As Exception
                    oWorkBook = oExcel.Workbooks.Open(_File, Editable:=_OpenForEdition, AddToMRU:=False)
                End Try


            Catch ex As Exception
                MessageBox.Show("The template " & _File & " cannot be opened." & vbCrLf & ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                CloseExcel()
                Return
            End Try

            Try 'To be sure autorecover of excel is disabled
                ' A failure is ignored, since the workbook is already open at this point.
                oWorkBook.EnableAutoRecover = False
            Catch ex As Exception
            End Try

            Try
                'Activate AddIn

                Dim oRetVal As Object = oExcel.GetType.InvokeMember("Application", Reflection.BindingFlags.GetProperty, Nothing, oExcel, Nothing, New CultureInfo("en-US"))
                If oRetVal IsNot Nothing Then
                    Dim oParams1(0) As Object
                    ' The macro name is qualified with the add-in file name so that Run finds
                    ' AddIn_Start in the add-in rather than in the opened workbook.
                    oParams1(0) = Plugin.ADDIN_XLA & "!AddIn_Start"
                    oRetVal.GetType.InvokeMember("Run", Reflection.BindingFlags.InvokeMethod, Nothing, oRetVal, oParams1, New CultureInfo("en-US"))
                Else
                    MessageBox.Show("Unable to get hold of Excel application.", Plugin.ThisAddon.Name)
                    Return
                End If
            Catch ex As Exception
                MessageBox.Show("The Excel Template Add-In cannot be opened. Make sure it is not already open." & vbCr & ex.Message & vbCr & Plugin.ThisAddon.DataFolder & "\" & Plugin.ADDIN_XLA, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                CloseExcel()
                Return
            End Try

            If Not _OpenForEdition Then
                Try
                    ' Excel's Sheets collection is 1-based, so a workbook of three sheets is
                    ' calculated as sheets 1, 2 and 3; any error stops the loop silently.
                    For i As Integer = 1 To CInt(oWorkBook.Sheets.Count)
                        oWorkBook.sheets(i).GetType.InvokeMember("Calculate", Reflection.BindingFlags.InvokeMethod, Nothing, oWorkBook.Sheets(i), Nothing, New CultureInfo("en-US"))
                    Next
                Catch ex As Exception
                End Try
            End If


            ' Cleared on both the visible and hidden paths, once the file and add-in are open.
            Plugin.SelectedOppsManuallySelectedInGrid.Clear()
            If _ShowExcel Then

                If Not _OpenForEdition Then
                    Dim oRunMacroDoc As Object = oExcel.GetType.InvokeMember("Application", Reflection.BindingFlags.GetProperty, Nothing, oExcel, Nothing, New CultureInfo("en-US"))
                    Dim oParamsDoc(0) As Object
                    ' The workbook name is quoted so that names with spaces resolve, as in 'Quote
                    ' 1.xlsx'!RunAfterMerge; if the workbook has no such macro, the error is
                    ' ignored.
                    oParamsDoc(0) = "'" & oWorkBook.Name & "'!RunAfterMerge"
                    Try
                        oRunMacroDoc.GetType.InvokeMember("Run", Reflection.BindingFlags.InvokeMethod, Nothing, oRunMacroDoc, oParamsDoc, New CultureInfo("en-US"))
                    Catch ex As Exception
                    End Try
                End If

                oExcel.Visible = True
            Else
                ' Thread.Sleep takes milliseconds, so the setting is read as a delay in
                ' milliseconds before the hidden workbook is closed.
                System.Threading.Thread.Sleep(CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CLOSETIMER_DELAY)))
                CloseExcel()
            End If

        Catch ex As Exception
            MessageBox.Show("Error Opening Document." & vbCrLf & vbCrLf & ex.Message, Plugin.ThisAddon.Name)
            ' Only the process recorded in ProcessCreatedByUs is passed for killing here.
            KillExcelProcess(ProcessCreatedByUs)
        End Try

    End Sub


    ''' <summary>
    ''' Each step has its own Try so that a missing or failed workbook or add-in does not stop Excel
    ''' from quitting; the forced kill runs unless the CLOSE_DONOTFORCE setting is true.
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

        'MAKE SURE EXCEL PROCESS CREATED BY US IS KILLED
        If Not Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CLOSE_DONOTFORCE) Then
            KillExcelProcess(ProcessCreatedByUs)
        End If
    End Sub

    ''' <summary>
    ''' ReleaseComObject decrements the runtime callable wrapper's reference count, and GC.Collect
    ''' in Finally runs whether or not that succeeded.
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

End Class
