' Runs one calculation or a series of calculation files against either the current record or the
' current list of records. Both constructors fill the same file array, so later code handles a
' single calculation and a series alike. Load resets the shared OperationCancelled flag and shows
' a wait cursor. The first Activated then calls ProcessCalculations and sets the button and dialog
' result. Current-record work runs here one file at a time; lookup work is handed to ThreadCalc,
' and the Update methods let other threads change the controls.
Imports Fenmelix.ACTExpo

Friend Class frmProgressBar

    ''' <summary>
    ''' Wraps the single calculation's file in a one-element array so ProcessCalculations loops the
    ''' same way as for a series; _File is that same file and is only used for the load log line.
    ''' </summary>
    Public Sub New(ByVal calc As Calculation, ByVal Target As TargetType)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ReDim _afcFile(0)
        _afcFile(0) = calc.File
        _iTarget = Target
        _File = calc.File
    End Sub

    ''' <summary>
    ''' The series array may hold Nothing entries, which the loop skips; IgnoreFieldAssignments is
    ''' passed on as the last argument of every per-record call.
    ''' </summary>
    Public Sub New(ByVal ser As CalculationSeries, ByVal Target As TargetType)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _afcFile = ser.CalculationFiles
        _iTarget = Target
        _File = ser.File
        _DoNotRaiseEvent = ser.IgnoreFieldAssignments

    End Sub

    Private _iTarget As TargetType
    Private _afcFile() As AFCFile
    Private _File As AFCFile
    Private _DoNotRaiseEvent As Boolean

    ''' <summary>
    ''' Unknown (0) runs neither branch of ProcessCalculations, only the record save and the window
    ''' call at its end.
    ''' </summary>
    Public Enum TargetType As Integer
        Unknown = 0
        CurrentRecord
        CurrentLookup
    End Enum

    Public Delegate Sub UpdateCancelButtonDel(ByVal txt As String)
    Public Delegate Sub UpdateLabelDel(ByVal txt As String)
    Public Delegate Sub UpdateProgressBarDel(ByVal value As Integer)

    ''' <summary>
    ''' Each Update method checks InvokeRequired and, when called from another thread, re-enters
    ''' itself through Invoke so the property is set on the control's own thread.
    ''' </summary>
    Public Overloads Sub UpdateCancelButton(ByVal txt As String) 'Thread Safe
        If btnClose.InvokeRequired Then
            Dim d As New UpdateCancelButtonDel(AddressOf UpdateCancelButton)
            btnClose.Invoke(d, New Object() {txt})
        Else
            btnClose.Text = txt
        End If
    End Sub

    Public Overloads Sub UpdateLabel(ByVal txt As String)

        If lblMessage.InvokeRequired Then
            Dim d As New UpdateLabelDel(AddressOf UpdateLabel)
            lblMessage.Invoke(d, New Object() {txt})
        Else
            lblMessage.Text = txt
        End If
    End Sub

    Public Overloads Sub UpdateProgressBar(ByVal value As Integer)

        If ProgressBar1.InvokeRequired Then
            Dim d As New UpdateProgressBarDel(AddressOf UpdateProgressBar)
            ProgressBar1.Invoke(d, New Object() {value})
        Else
            ' The value must lie within the bar's Minimum to Maximum range, or the ProgressBar
            ' throws.
            ProgressBar1.Value = value
        End If
    End Sub

    Public Delegate Sub ResetMouseIconDel()
    Public Overloads Sub ResetMouseIcon() 'Thread Safe
        If Me.InvokeRequired Then
            Dim d As New ResetMouseIconDel(AddressOf ResetMouseIcon)
            Me.Invoke(d, Nothing)
        Else
            Me.Cursor = Cursors.Default
            Me.TopMost = True
        End If
    End Sub

    Private bLoading As Boolean
    Private curViewType As ACTExpo.ACTFunctions.ViewType
    Public sCurrentTargetFieldValue As String
    Public Total As Integer
#Region "Handles"
    ''' <summary>
    ''' Setting bLoading here makes Activated start the calculations on the first activation only.
    ''' </summary>
    Private Sub frmProgressBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        bLoading = True
        Me.Cursor = Cursors.WaitCursor
        OperationCancelled = False
        btnClose.Text = "Cancel"
        Log.Write("frmPB loaded" & _File.Fullname)
    End Sub

    Private Sub frmProgressBar_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated


        ' Activated fires on every refocus; clearing bLoading first keeps the calculations from
        ' running twice.
        If bLoading Then
            bLoading = False
            ' The form is visible only for lookups; for the current record it stays hidden while
            ' the work runs synchronously below.
            Me.Visible = (_iTarget = TargetType.CurrentLookup)

            curViewType = ACTFunctions.GetCurrentViewType(ACTAPPL)

            ProcessCalculations(_iTarget)

            If _iTarget = TargetType.CurrentLookup Then
                ProgressBar1.Value = 100
                lblMessage.Text = ""
                btnClose.Text = "Close"
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Default
                ' Keeps a result already set, such as Cancel from btnClose, and otherwise returns
                ' OK.
                If DialogResult = DialogResult.None Then DialogResult = DialogResult.OK
            End If

        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnClose.Click
        ' The cancel flag is set whatever the caption; the caption, "Cancel" at load or "Close"
        ' after a lookup, picks Cancel or OK as the result.
        OperationCancelled = True
        Me.Cursor = Cursors.Default
        If btnClose.Text = "Cancel" Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub
#End Region

    Public Sub ProcessCalculations(ByVal TargetType As TargetType)


        Dim i As Integer
        Dim o As Object = ACTFunctions.GetCurrentRecord(ACTAPPL)
        Log.Write("Target: " & TargetType.ToString)

        ' The current record is saved before any calculation runs, unless the DO_NOT_SAVE_GLOBAL
        ' setting is true.
        If Not ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DO_NOT_SAVE_GLOBAL) Then ACTFunctions.SaveCurrentRecord(ACTAPPL)

        If TargetType = TargetType.CurrentRecord Then

            CurrentlyTreatedRecord = o

            For i = 0 To _afcFile.GetUpperBound(0)
                If Not _afcFile(i) Is Nothing Then
                    Dim s As String = Nothing
                    Dim xml As New ACTExpo.Files.xmlFile(_afcFile(i).Fullname, False, s)
                    If xml.isLoaded Then
                        Dim e As Exception
                        Try
                            ' The fifth argument is True only for the last array slot, e.g. with
                            ' an upper bound of 2 it is True at i = 2.
                            ProcessCalculationForOneRecord(o, New Calculation(_afcFile(i)), xml, True, i = (_afcFile.GetUpperBound(0)), _DoNotRaiseEvent)
                        Catch ex As Exception
                            e = ex
                            ' Remaining count is upper bound minus i: with four files (upper bound
                            ' 3) failing at i = 1, the prompt says 2 more; answering No closes the
                            ' form and stops. A failure on the last file only shows the error.
                            If _afcFile.GetUpperBound(0) > i Then
                                If _afcFile.GetUpperBound(0) - i = 1 Then
                                    If MessageboxShow(e.Message & vbNewLine & vbNewLine & "There is one more calculation to run in the series. Do you wish to RUN it?", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Else
                                    If MessageboxShow(e.Message & vbNewLine & vbNewLine & "There are " & _afcFile.GetUpperBound(0) - i & " more calculations to run in the series. Do you wish to CONTINUE RUNNING the series?", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                End If
                            Else
                                MessageboxShow(e.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End Try
                    Else
                        ' s, given to the xmlFile constructor, is appended to the message.
                        MessageboxShow("The '" & _afcFile(i).DisplayName & "' calculation could not be loaded. Its data file may be corrupted. Try to edit it to fix the problem." & vbNewLine & vbNewLine & s, MessageBoxButtons.OK)
                    End If
                End If
            Next
        ElseIf TargetType = TargetType.CurrentLookup Then
            Dim rl As Object
            Try
                rl = ACTFunctions.GetCurrentRecordList(ACTAPPL)
            Catch ex As Exception
                MessageboxShow("Unable to retrieve current list of records.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ' Falls back to all records when there is no current list.
            If rl Is Nothing Then rl = ACTFunctions.GetCurrentAllRecords(ACTAPPL)
            With New ThreadCalc
                .frm = Me
                .curViewType = curViewType
                .RecordList = rl
                .afcFiles = _afcFile
                ' Converts by numeric value, so TargetType members must keep the same numbers as
                ' ThreadCalc.Target.
                .tTarget = CType(_iTarget, ThreadCalc.Target)
                ' o is the record read at the start of this method.
                .curRecordID = o.ID.ToString
                .Go()
            End With

        End If

        ' Runs after either branch, but not after the early Exit Sub paths above.
        ACTExpo.Windows.Windows.SetACTWindowNotTopMost(CInt(CType(ACTAPPL, Control).Handle))

    End Sub

End Class
